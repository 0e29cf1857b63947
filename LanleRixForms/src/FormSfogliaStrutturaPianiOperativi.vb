''' <summary>
''' Lets the user pick a third-level operating plan type from a browsing control shown in a modal
''' dialog. ShowDialogConDati stores the inputs, configures ControlloSfogliaStruttura with them and
''' blocks in ShowDialog. When the control reports a third-level selection, its handler stores the
''' three GUIDs, sets the result flag and closes the form. Only then are the caller's ByRef GUIDs
''' overwritten and True returned; closing the window any other way returns False and leaves them
''' unchanged.
''' </summary>
Public Class FormSfogliaStrutturaPianiOperativi

    '
    ' Variabili e proprietà private
    '
    Private ValoreRitorno_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Int16 = 30
    ''' <summary>
    ''' These start as GUID_NULLO; the three plan-type GUIDs then take the caller's values and are
    ''' replaced only by the selection event.
    ''' </summary>
    Private SIDOrganizzazione_internal As System.Guid = ModuloFunzioni.GUID_NULLO
    Private SIDTipoPianoOperativo1_internal As System.Guid = ModuloFunzioni.GUID_NULLO
    Private SIDTipoPianoOperativo2_internal As System.Guid = ModuloFunzioni.GUID_NULLO
    Private SIDTipoPianoOperativo3_internal As System.Guid = ModuloFunzioni.GUID_NULLO

    '
    ' Metodi e funzioni pubbliche
    '
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As System.Guid, ByRef SIDTipoPianoOperativo1 As System.Guid, ByRef SIDTipoPianoOperativo2 As System.Guid, ByRef SIDTipoPianoOperativo3 As System.Guid) As Boolean
        '
        ' Salva i parametri
        '
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoPianoOperativo1_internal = SIDTipoPianoOperativo1
        SIDTipoPianoOperativo2_internal = SIDTipoPianoOperativo2
        SIDTipoPianoOperativo3_internal = SIDTipoPianoOperativo3
        '
        ' Visualizza il controllo
        '
        ControlloSfogliaStruttura.ImpostaRicerca(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, SIDTipoPianoOperativo3)
        Me.ShowDialog()
        '
        ' Restituisce i valori già impostati
        '
        If ValoreRitorno_internal Then
            SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1_internal
            SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2_internal
            SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3_internal
        End If
        '
        ' Restituisce il valore scelto dall'utente
        '
        Return ValoreRitorno_internal
    End Function

    '
    ' Eventi del controllo
    '
    Private Sub FormSfogliaStrutturaPianiOperativi_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        GlobalizzaControlli()
    End Sub

    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Selezionare_un_Piano_Operativo
    End Sub

    ''' <summary>
    ''' Receives all three levels of the chosen type at once. Setting ValoreRitorno_internal before
    ''' Me.Close lets ShowDialogConDati, which resumes when the modal loop ends, copy them out.
    ''' </summary>
    Private Sub ControlloSfogliaStruttura_Evento_TipoPianoOperativo3Selezionato(ByVal SIDTipoPianoOperativo1 As System.Guid, ByVal SIDTipoPianoOperativo2 As System.Guid, ByVal SIDTipoPianoOperativo3 As System.Guid) Handles ControlloSfogliaStruttura.Evento_TipoPianoOperativo3Selezionato
        SIDTipoPianoOperativo1_internal = SIDTipoPianoOperativo1
        SIDTipoPianoOperativo2_internal = SIDTipoPianoOperativo2
        SIDTipoPianoOperativo3_internal = SIDTipoPianoOperativo3
        ValoreRitorno_internal = True
        '
        Me.Close()
    End Sub

    Private Sub ControlloSfogliaStruttura_Load(ByVal sender As Object, ByVal e As EventArgs) Handles ControlloSfogliaStruttura.Load

    End Sub
End Class

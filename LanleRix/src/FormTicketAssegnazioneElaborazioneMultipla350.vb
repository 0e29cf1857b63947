''' <summary>
''' Modal dialog in which the user picks a support operator, together with support group types and
''' group, through an operator selection control. ShowDialogConDati stores the connection data once,
''' then loads and renders the control and shows the form modally. When the form closes, it copies
''' the control's current selections into the ByRef arguments and returns whether Seleziona closed
''' the form. The Seleziona button is enabled only while an operator is selected, a state tracked
''' through the control's ValoriModificati event.
''' </summary>
Public Class FormTicketAssegnazioneElaborazioneMultipla350

    ''' <summary>
    ''' This is reset to False before each showing, and only Seleziona sets it to True, so closing
    ''' the form any other way returns False.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False
    ''' <summary>
    ''' This guard makes repeated ShowDialogConDati calls on the same instance keep the first
    ''' server, database, timeout and stored-procedure object.
    ''' </summary>
    Private SwFinestraInizializzata_internal As Boolean = False
    Private NomeServer_internal As String
    Private NomeDatabase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP


    Private Sub InizializzaFinestra(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        If (SwFinestraInizializzata_internal = False) Then

            SwFinestraInizializzata_internal = True

            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' The stored-procedure object receives only the timeout, while server and database are
            ' kept in the fields above.
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        End If

    End Sub


    '
    ' Mostra la maschera di inserimento dati
    '
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                      ByVal NomeDatabase As String, _
                                      ByVal ConnectionTimeOut As Short, _
                                      ByVal SIDOrganizzazione As Guid, _
                                      ByRef SIDTipoGruppoSupporto1Selezionato As Guid, _
                                      ByRef SIDTipoGruppoSupporto2Selezionato As Guid, _
                                      ByRef SIDGruppoSupportoSelezionato As Guid, _
                                      ByRef SIDOperatoreSelezionato As Byte()) As Boolean

        InizializzaFinestra(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' The control is loaded and rendered before ShowDialog so that it is already populated
        ' when the form appears, and the organization is the only non-null identifier passed.
        ControlloSelezioneOperatore.CaricaDati(LanleRix.Forms.TipoConfigurazioneControllo.ENABLED, _
                                               False, False, _
                                              NomeServer, _
                                              NomeDatabase, _
                                              ConnectionTimeOut, _
                                              SIDOrganizzazione, _
                                              ModuloInizio.GUID_NULLO, _
                                              ModuloInizio.GUID_NULLO, _
                                              ModuloInizio.GUID_NULLO, _
                                              Nothing)

        ControlloSelezioneOperatore.Renderizza()
        ValoreRitorno_internal = False
        ' ShowDialog blocks until a button or the window close ends the dialog.
        Me.ShowDialog()

        ' The ByRef outputs are written whether the user confirmed or cancelled, so callers must
        ' check the return value before using them.
        SIDTipoGruppoSupporto1Selezionato = ControlloSelezioneOperatore.SIDTipoGruppoSupporto1Selezionato
        SIDTipoGruppoSupporto2Selezionato = ControlloSelezioneOperatore.SIDTipoGruppoSupporto2Selezionato
        SIDGruppoSupportoSelezionato = ControlloSelezioneOperatore.SIDGruppoSupportoSelezionato
        ' The operator identifier is a byte array taken from the control, and Nothing means no
        ' operator was chosen.
        SIDOperatoreSelezionato = ControlloSelezioneOperatore.SIDOperatoreNTSelezionato

        ShowDialogConDati = ValoreRitorno_internal

    End Function


    '
    ' Caricamento maschera e sottocontrolli
    '
    Private Sub FormTicketSelezioneTipoSoluzione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim TabIndex As Integer

        ' Globalizzazione
        GlobalizzaControlli()

        LabelOperatore.BackColor = Color.Transparent

        ' TabIndex
        TabIndex = 0
        ControlloSelezioneOperatore.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        ButtonSeleziona.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        ButtonAnnulla.TabIndex = TabIndex

    End Sub


    '
    ' Globalizzazione maschera
    '
    Private Sub GlobalizzaControlli()

        Me.Text = My.Resources.Selezione_operatore

        LabelOperatore.Text = My.Resources.Operatore

        ButtonSeleziona.Text = My.Resources.Seleziona
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub


    '
    ' Gestione dei bottoni
    '
    Private Sub ButtonSeleziona_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSeleziona.Click

        ' Closing the form ends ShowDialog, and ShowDialogConDati then returns this flag.
        ValoreRitorno_internal = True
        Me.Close()

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        ValoreRitorno_internal = False
        Me.Close()

    End Sub


    '
    ' Gestione controllo operatore
    '
    Private Sub ControlloSelezioneOperatore_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloSelezioneOperatore.Load
    End Sub


    '
    ' Gestione controllo operatore
    '
    Private Sub ControlloSelezioneOperatore_ValoriModificati() Handles ControlloSelezioneOperatore.ValoriModificati

        ' A Nothing operator disables Seleziona, so the dialog can only be confirmed with an
        ' operator chosen.
        If (ControlloSelezioneOperatore.SIDOperatoreNTSelezionato Is Nothing) Then
            ButtonSeleziona.Enabled = False
        Else
            ButtonSeleziona.Enabled = True
        End If

    End Sub

End Class

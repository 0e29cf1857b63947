' Shows a modal dialog around the contract properties control, used to create or edit one contract
' for an organization and supplier. ShowDialogConDati stores the connection settings, loads the
' control, sets the title and opens the form modally. It returns True, and passes back the
' contract description, only after OK saves successfully. The control's ValoriModificati and
' ValoriSalvati events keep an unsaved-changes flag, which makes closing ask for confirmation.
Imports LanleRix.StoredProcedures

Public Class FormProprietàContratto350
    ''' <summary>
    ''' Set on the first InizializzaControllo call, so later calls keep the first server, database
    ''' and timeout.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Set to True only in ButtonOK_Click after a successful save; Annulla or closing the window
    ''' leaves it False.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False
    ''' <summary>
    ''' Set by the control's ValoriModificati event and cleared by ValoriSalvati or a successful OK;
    ''' the Closing handler reads it.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False

    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 0

    Private LogiXSP_internal As SP

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent

    End Sub

    ''' <summary>
    ''' Runs once per form instance; a second call with different arguments changes nothing.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            LogiXSP_internal = New SP(ConnectionTimeOut_internal)
        End If
    End Sub

    ''' <summary>
    ''' NuovaDescrizione is assigned only when the result is True; otherwise the caller's value is
    ''' left unchanged.
    ''' </summary>
    Friend Function ShowDialogConDati( _
                                ByVal NomeServer As String, _
                                ByVal NomeDatabase As String, _
                                ByVal ConnectionTimeOut As Short, _
                                ByVal SIDOrganizzazione As Guid, _
                                ByVal SIDFornitore As Guid, _
                                ByVal SIDContratto As Guid, _
                                ByRef NuovaDescrizione As String) As Boolean

        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Passes the stored fields rather than the parameters, so on a reused form the first
        ' connection settings win.
        ControlloProprietàContratto350.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDFornitore, SIDContratto)

        ' An empty contract identifier selects the creation title.
        If SIDContratto = ModuloFunzioni.GUID_NULLO Then
            Me.Text = My.Resources.Creazione_di_un_nuovo_contratto
        Else
            Me.Text = My.Resources.Proprietà_del_contratto + " " + ControlloProprietàContratto350.DescrizioneContratto
        End If

        ' Blocks until the form closes, whether through OK, Annulla or the window's close box.
        ShowDialog()

        If ValoreRitorno_internal = True Then
            NuovaDescrizione = ControlloProprietàContratto350.DescrizioneContratto
        End If

        ShowDialogConDati = ValoreRitorno_internal
    End Function

    Private Sub FormProprietàContratto350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim ProgressivoTab As Integer

        GlobalizzaControlli()

        ProgressivoTab = 0

        ' Tab order ends up as control 0, OK 1, Annulla 2.
        ControlloProprietàContratto350.TabIndex = ProgressivoTab : ProgressivoTab += 1

        ButtonOK.TabIndex = ProgressivoTab : ProgressivoTab += 1
        ButtonAnnulla.TabIndex = ProgressivoTab
    End Sub

    Private Sub FormProprietàContratto350_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Done in Shown rather than Load, because focus can only move once the form is visible.
        ControlloProprietàContratto350.SetFocusIniziale()
    End Sub

    Public Sub GlobalizzaControlli()
        ' The title is left to ShowDialogConDati, which sets it before ShowDialog and so before Load.
        '
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub FormProprietàContratto302_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Answering Yes lets the form close and discards the edits; No cancels the close and keeps
        ' the dialog open.
        If SwValoriModificati_internal = True Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati + ". " + _
                       My.Resources.Chiudendo_la_finestra_le_modifiche_saranno_perdute + ". " + _
                       My.Resources.Vuoi_proseguire, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Close()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' If saving fails, the dialog stays open and both flags keep their values, so the user can
        ' correct the data and retry.
        If ControlloProprietàContratto350.SPContrattoCreaOModifica() = True Then
            ' Cleared before Close so the Closing handler does not ask for confirmation after a
            ' successful save.
            SwValoriModificati_internal = False
            ValoreRitorno_internal = True
            Close()
        End If
    End Sub

    Public ReadOnly Property SwDisabled() As Boolean
        Get
            ' Reads the control's own value on each call.
            Return ControlloProprietàContratto350.SwDisabled
        End Get
    End Property

    Private Sub OggettoProprietàContratto350_ValoriModificati() Handles ControlloProprietàContratto350.ValoriModificati
        SwValoriModificati_internal = True
    End Sub

    Private Sub ControlloProprietàContratto350_ValoriSalvati() Handles ControlloProprietàContratto350.ValoriSalvati
        SwValoriModificati_internal = False
    End Sub
End Class

' Edits one problem type in a modal window that hosts a problem-type control and remembers its own
' size between sessions. The caller uses ShowDialogConDati, which loads the problem type into the
' control and sizes the window from the current user's registry key
' Software\GarbeVo\FinestraProprietàTipoProblema. It shows the window only if loading succeeded,
' then returns the saved flag and the new description. Change and save events from the control
' keep the pending-changes flag and the Apply button in step. On closing, the user must confirm
' losing unsaved changes, and the window size is written back to the registry.
Imports LanleRix.StoredProcedures
Imports Microsoft.Win32
Imports LanleRix.ModuliComuni.ModuliComuni

Public Class FormProprietàTipoProblema
    ''' <summary>
    ''' Value that ShowDialogConDati returns: OK and Apply set it to the save result, and Annulla
    ''' sets it to True.
    ''' </summary>
    Dim ValoreRitorno_internal As Boolean = False
    Dim NuovaDescrizione_internal As String = ""
    ''' <summary>
    ''' Set when the control raises ValoriModificati and cleared on ValoriSalvati. While it is True,
    ''' closing the window asks for confirmation.
    ''' </summary>
    Dim SwValoriModificati_internal As Boolean = False

    Dim FinestraWidth_internal, FinestraHeight_internal As Integer

    Private Sub FormProprietàTipoProblema_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' If the user answers No, the close is cancelled and the size is not saved. Otherwise the
        ' size is saved, whether or not there were changes.
        If SwValoriModificati_internal Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                e.Cancel = True
                Exit Sub
            Else
                ScriviChiaveGarbeVoFinestraProprietàTipoProblema()
            End If
        Else
            ScriviChiaveGarbeVoFinestraProprietàTipoProblema()
        End If
    End Sub

    Private Sub FormProprietàTipoProblema_Load(sender As Object, e As EventArgs) Handles Me.Load
        GlobalizzaControlli()

        'Setto il tabindex dei controlli
        Dim TabC As Integer = 0
        ' Tab order runs from the editing control to OK, Apply and Annulla, numbered 0 to 3.
        ControlloTipoProblema.TabIndex = TabC
        TabC = TabC + 1
        ButtonOK.TabIndex = TabC
        TabC = TabC + 1
        ButtonApplica.TabIndex = TabC
        TabC = TabC + 1
        ButtonAnnulla.TabIndex = TabC
    End Sub

    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_del_tipo_di_problema
        ButtonOK.Text = My.Resources.OK
        ButtonApplica.Text = My.Resources.Applica
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Function ShowDialogConDati(ByVal TipoAzione As TipoAzioneControllo, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, _
                               ByVal SIDOrganizzazione As Guid, _
                               ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, _
                               ByRef NuovaDescrizione As String, ByRef SwErroreCaricamentoDati As Boolean, ByRef StringaErroreCaricamentoDati As String) As Boolean
        Dim _SPRis As New SP(ConnectionTimeOut)

        ' Errors from loading come back through the two ByRef error arguments and decide below
        ' whether the window is shown.
        ControlloTipoProblema.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, _
                                           SIDOrganizzazione, _
                                             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                             SwErroreCaricamentoDati, StringaErroreCaricamentoDati)

        'MODULO FINESTRA: Setto dimensione e posizione della finestra riprendendoli dalle chiavi di registro GarbeVo 
        LeggiChiaveGarbeVoFinestraProprietàTipoProblema(FinestraWidth_internal, FinestraHeight_internal)
        Me.Width = FinestraWidth_internal
        Me.Height = FinestraHeight_internal

        ' When loading fails, the window is never shown and NuovaDescrizione is left as the caller
        ' passed it. The return value is then whatever ValoreRitorno_internal already holds, which
        ' is False on a new form.
        If Not SwErroreCaricamentoDati Then
            ShowDialog()

            NuovaDescrizione = NuovaDescrizione_internal
        End If

        Return ValoreRitorno_internal
    End Function

    Private Sub ControlloTipoProblema_Load(sender As Object, e As EventArgs) Handles ControlloTipoProblema.Load
    End Sub

    Private Sub ControlloTipoProblema_ValoriModificati() Handles ControlloTipoProblema.ValoriModificati
        SwValoriModificati_internal = True

        ButtonApplica.Enabled = True
    End Sub

    Private Sub ControlloTipoProblema_ValoriSalvati() Handles ControlloTipoProblema.ValoriSalvati
        SwValoriModificati_internal = False

        ButtonApplica.Enabled = False
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' OK closes the window only when the save succeeds. On failure the window stays open so
        ' the user can correct the values.
        ValoreRitorno_internal = ControlloTipoProblema.SPTipoProblemaCreaOModifica

        If ValoreRitorno_internal Then
            NuovaDescrizione_internal = ControlloTipoProblema.DescrizioneTipoProblema

            Me.Close()
        End If
    End Sub

    Private Sub ButtonApplica_Click(sender As Object, e As EventArgs) Handles ButtonApplica.Click
        ' Apply saves like OK but keeps the window open. The description is copied so that a later
        ' cancel still returns it.
        ValoreRitorno_internal = ControlloTipoProblema.SPTipoProblemaCreaOModifica

        If ValoreRitorno_internal Then
            NuovaDescrizione_internal = ControlloTipoProblema.DescrizioneTipoProblema
        End If
    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        ' Only sets the return flag; this handler does not close the window itself.
        ValoreRitorno_internal = True
    End Sub

    Public Sub LeggiChiaveGarbeVoFinestraProprietàTipoProblema(ByRef FinestraWidth As Int16, ByRef FinestraHeight As Int16)
        Dim _Key As RegistryKey

        _Key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\FinestraProprietàTipoProblema", False)

        ' When the key is missing, the defaults are 450 by 400. When the key exists, both values
        ' are read from it.
        FinestraWidth = 450
        FinestraHeight = 400

        If Not _Key Is Nothing Then
            FinestraWidth = _Key.GetValue("FormWidth")
            FinestraHeight = _Key.GetValue("FormHeight")

            _Key.Close()
        End If
    End Sub

    Private Sub ScriviChiaveGarbeVoFinestraProprietàTipoProblema()
        Dim _Key, _SubKey As RegistryKey

        ' Opens Software\GarbeVo, creating it if needed, then opens the window's subkey for
        ' writing, creating it if missing. The current size is stored as two DWORD values.
        _Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\GarbeVo")

        _SubKey = _Key.OpenSubKey("FinestraProprietàTipoProblema", True)
        If _SubKey Is Nothing Then
            _SubKey = _Key.CreateSubKey("FinestraProprietàTipoProblema")
        End If

        _SubKey.SetValue("FormWidth", Me.Width, RegistryValueKind.DWord)
        _SubKey.SetValue("FormHeight", Me.Height, RegistryValueKind.DWord)

        _SubKey.Close()
        _Key.Close()
    End Sub

    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles ButtonHelp.Click
        Dim _Help As New Help35()

        Dim _SubModuliComuni As New ModuliComuni.ModuliComuni(30)
        _SubModuliComuni.ShowHelp(Me, _Help.HelpFile, HelpNavigator.Topic, _Help.TPHelpDeskCodiciTipiProblema)
    End Sub
End Class

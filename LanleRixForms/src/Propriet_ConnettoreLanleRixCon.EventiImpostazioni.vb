' Lets the user edit the settings of a connector service and control that service. Each setting
' control's handler raises ValoriModificati only while SwFinestraInCaricamento is false, so values
' filled in by code during loading do not count as user edits. Some handlers also keep related
' controls consistent, such as the organization combo and the log targets.
' ImpostaInformazioniAvanzate and ImpostaKiXtart send the chosen values to OggettoRemoto. The
' service buttons drive ServiceControllerLanleRixCon; after a start or stop they retest the
' console connection and raise ValoriSalvati.
Imports LanleRix.ImageControls
Imports LanleRixCon.MetodiRemoti
Imports System.ServiceProcess
Partial Public Class ProprietàConnettoreLanleRixCon
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Sends the timeout values to the remote object and returns its result. The remote method used
    ''' depends on the connector version, so older connectors get only the connection timeout.
    ''' </summary>
    Public Function ImpostaInformazioniAvanzate() As LanleRixCon.MetodiRemoti.ReturnGestioneInformazioniAvanzate
        'Imposta il valore dei parametri avanzati sul connettore
        If ConnectionTimeOutConnettore < 30 Then ConnectionTimeOutConnettore = 30
        ' Versions up to and including 2.5.17 get the single-argument call; a connector at 2.5.18
        ' or later also receives the async query and thread sleep timeouts.
        If VersioneConnettore <= New Version(2, 5, 17) Then
            Return OggettoRemoto.ImpostaInformazioniAvanzate(ConnectionTimeOutConnettore)
        Else
            Return OggettoRemoto.ImpostaInformazioniAvanzate20(ConnectionTimeOutConnettore, AsyncQueryTimeOutConnettore, SleepThreadTimeOutConnettore)
        End If
    End Function

    ''' <summary>
    ''' The trimmed path is stored in PercorsoKiXtart before it is sent, so the field holds what the
    ''' connector received even if the remote call reports a problem.
    ''' </summary>
    Public Function ImpostaKiXtart() As LanleRixCon.MetodiRemoti.ReturnGestioneKiXtart
        PercorsoKiXtart = Trim(TextBoxPercorsoKixtart.Text)
        Return OggettoRemoto.ImpostaPercorsoKiXtart(PercorsoKiXtart)
    End Function

    ''' <summary>
    ''' The whole handler is skipped while loading, so loaded values keep whatever enabled state
    ''' loading gives them.
    ''' </summary>
    Private Sub CheckBoxLimitaContestoOrganizzazione_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLimitaContestoOrganizzazione.CheckedChanged
        If Not SwFinestraInCaricamento Then
            If CheckBoxLimitaContestoOrganizzazione.Checked Then
                ' Limiting to an organization needs at least one organization to choose from; the
                ' first one is selected by default, and the in-charge option starts cleared but
                ' becomes available.
                If ImageComboOrganizzazioni.Items.Count > 0 Then
                    ImageComboOrganizzazioni.Enabled = True
                    ImageComboOrganizzazioni.SelectedIndex = 0
                    CheckBoxInserisciInCarico.Checked = False
                    CheckBoxInserisciInCarico.Enabled = True
                Else
                    If Not SwFinestraInCaricamento Then MsgBox(My.Resources.Il_database_non_contiene_organizzazioni, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    ' Clearing the box re-enters this handler through the unchecked branch, which
                    ' disables the dependent controls and raises ValoriModificati; this call then
                    ' raises it a second time.
                    CheckBoxLimitaContestoOrganizzazione.Checked = False
                End If
            Else
                ImageComboOrganizzazioni.Enabled = False
                ImageComboOrganizzazioni.SelectedIndex = -1
                CheckBoxInserisciInCarico.Checked = False
                CheckBoxInserisciInCarico.Enabled = False
                ' The in-charge limit is disabled here directly; clearing
                ' CheckBoxInserisciInCarico above also runs its own handler, which disables it as
                ' well.
                UpDownLimitePostazioneCarico.Enabled = False
            End If
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub CheckBoxLimitaContestoDominioWorkGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLimitaContestoDominioWorkGroup.CheckedChanged
        ' The text box's enabled state follows the checkbox even while loading, so loaded values
        ' show correctly; only the change notification is suppressed.
        If CheckBoxLimitaContestoDominioWorkGroup.Checked Then
            TextBoxDominioWorkGroup.Enabled = True
        Else
            TextBoxDominioWorkGroup.Enabled = False
        End If
        If Not SwFinestraInCaricamento Then RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' At least one log target must stay selected. The check is not gated by
    ''' SwFinestraInCaricamento, so it also applies while loading. If the user clears this box while
    ''' the SQL Server box is already clear, the box is re-checked; the nested handler call finds
    ''' nothing to change and exits, so no ValoriModificati is raised.
    ''' </summary>
    Private Sub CheckBoxRegistraApplicationLog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxRegistraApplicationLog.CheckedChanged
        If Not CheckBoxRegistraSQLServer.Checked Then
            CheckBoxRegistraApplicationLog.Checked = True
            Exit Sub
        End If
        If Not SwFinestraInCaricamento Then RaiseEvent ValoriModificati()

    End Sub

    ''' <summary>
    ''' Mirror of the application log handler: this box cannot be cleared while the application log
    ''' box is clear, and the forced re-check raises no change notification.
    ''' </summary>
    Private Sub CheckBoxRegistraSQLServer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxRegistraSQLServer.CheckedChanged
        If Not CheckBoxRegistraApplicationLog.Checked Then
            CheckBoxRegistraSQLServer.Checked = True
            Exit Sub
        End If
        If Not SwFinestraInCaricamento Then RaiseEvent ValoriModificati()

    End Sub

    ''' <summary>
    ''' The radio buttons below only report a change. Switching between two buttons fires
    ''' CheckedChanged on both, so ValoriModificati is raised twice.
    ''' </summary>
    Private Sub RadioButtonAggiornaNetBIOS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonAggiornaNetBIOS.CheckedChanged
        If Not SwFinestraInCaricamento Then RaiseEvent ValoriModificati()
    End Sub

    Private Sub RadioButtonAggiornaMAC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonAggiornaMAC.CheckedChanged
        If Not SwFinestraInCaricamento Then RaiseEvent ValoriModificati()
    End Sub

    Private Sub ImageComboOrganizzazioni_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboOrganizzazioni.SelectedIndexChanged
        If Not SwFinestraInCaricamento Then RaiseEvent ValoriModificati()
    End Sub

    Private Sub TextBoxDominioWorkGroup_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDominioWorkGroup.TextChanged
        If Not SwFinestraInCaricamento Then RaiseEvent ValoriModificati()
    End Sub

    Private Sub RadioButtonTipoLogCritici_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonTipoLogCritici.CheckedChanged
        If Not SwFinestraInCaricamento Then RaiseEvent ValoriModificati()
    End Sub

    Private Sub RadioButtonTipoLogCriticiWarning_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonTipoLogCriticiWarning.CheckedChanged
        If Not SwFinestraInCaricamento Then RaiseEvent ValoriModificati()
    End Sub

    Private Sub RadioButtonTipoLogCriticiWarningInfo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonTipoLogCriticiWarningInfo.CheckedChanged
        If Not SwFinestraInCaricamento Then RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' A blank or whitespace-only domain turns the limit off when focus leaves the box; the
    ''' checkbox handler then disables the text box.
    ''' </summary>
    Private Sub TextBoxDominioWorkGroup_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDominioWorkGroup.Leave
        If Trim(TextBoxDominioWorkGroup.Text) = "" Then CheckBoxLimitaContestoDominioWorkGroup.Checked = False
    End Sub

    ''' <summary>
    ''' The limit field is enabled or disabled only outside loading. It also follows when
    ''' CheckBoxLimitaContestoOrganizzazione clears this box by code.
    ''' </summary>
    Private Sub CheckBoxInserisciInCarico_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxInserisciInCarico.CheckedChanged
        If Not SwFinestraInCaricamento Then
            RaiseEvent ValoriModificati()
            'Abilita/disabilita il campo limite postazioni in carico
            If CheckBoxInserisciInCarico.Checked Then
                UpDownLimitePostazioneCarico.Enabled = True
            Else
                UpDownLimitePostazioneCarico.Enabled = False
            End If
        End If
    End Sub

    Private Sub TextBoxPortaTCP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub TextBoxPosizioneKixtart_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxPercorsoKixtart.TextChanged
        If Not SwFinestraInCaricamento Then RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' Warns first that a network path is expected. The dialog then opens at the UNC root of this
    ''' machine, so a chosen file yields a path other computers can also reach.
    ''' </summary>
    Private Sub ButtonSfogliaKixtart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfogliaKixtart.Click
        Dim OpenFile As New System.Windows.Forms.OpenFileDialog
        MsgBox(My.Resources.Inserire_un_percorso_di_rete_preceduto_da____e_non_un_percorso_sul_computer_locale_a_meno_che_non_ci_si_trovi_sul_computer_che_esegue_il_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        Dim NomeMacchina As String
        Try
            ' If the machine name cannot be read, "localhost" is used, giving a starting folder of
            ' \\localhost.
            NomeMacchina = Environment.MachineName
        Catch e1 As Exception
            NomeMacchina = "localhost"
        End Try
        OpenFile.InitialDirectory = "\\" & NomeMacchina
        OpenFile.DefaultExt = "exe"
        OpenFile.Filter = My.Resources.Tutti_i_file & " (*.*)|*.*|" & My.Resources.File_eseguibili & " (*.exe)|*.exe"
        ' FilterIndex is 1-based, so 2 preselects the executable filter, the second pair in the
        ' Filter string.
        OpenFile.FilterIndex = 2
        OpenFile.RestoreDirectory = True
        ' Setting the text fires TextBoxPosizioneKixtart_TextChanged, which marks the settings as
        ' modified.
        If (OpenFile.ShowDialog = Windows.Forms.DialogResult.OK) Then
            'Imposta il path del programma nella finestra delle proprietà
            TextBoxPercorsoKixtart.Text = OpenFile.FileName
        End If
    End Sub

    Private Sub ButtonAggiornaScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiornaScript.Click
        ' The button is disabled and DoEvents runs so that the disabled state is drawn before the
        ' remote call blocks the UI thread; this also stops repeated clicks.
        ButtonAggiornaScript.Enabled = False
        Application.DoEvents()
        ' Script generation needs a reachable console and an existing remote object. Exceptions
        ' from the call are caught, so the cursor is always restored and the button always
        ' re-enabled.
        If SwConsoleOnLine Then
            Me.Cursor = Cursors.WaitCursor
            If Not OggettoRemoto Is Nothing Then
                Try
                    If OggettoRemoto.GeneraScriptKiXtart() Then
                        MsgBox(My.Resources.Gli_script_KiXtart_sono_stati_generati_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Errori_riscontrati_durante_la_generazione_degli_script_Fare_riferimento_al_log_del_connettore_per_avere_maggiori_informazioni, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Catch EEccezione As Exception
                    MsgBox(My.Resources.Problemi_di_comunicazione_con_il_servizio_di_aggiornamento_Il_comando_di_esecuzione_del_servizio_non_è_stato_inviato & ": " & EEccezione.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
            Else
                MsgBox(My.Resources.Problemi_di_comunicazione_con_il_servizio_di_aggiornamento_Il_comando_di_esecuzione_del_servizio_non_è_stato_inviato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            Me.Cursor = Cursors.Default
        Else
            MsgBox(My.Resources.La_console_del_servizio_non_è_raggiungibile_Controllare_le_impostazioni_della_porta_ed_eventualmente_riavviare_il_servizio, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        ButtonAggiornaScript.Enabled = True
    End Sub

    ''' <summary>
    ''' Confirmation is asked only when the option is turned on; turning it off counts as Yes.
    ''' </summary>
    Private Sub CheckBoxCaricaAncheSystemComponent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCaricaAncheSystemComponent.CheckedChanged
        If Not SwFinestraInCaricamento Then
            Dim Rispo As DialogResult
            If CheckBoxCaricaAncheSystemComponent.Checked Then
                'avverte l'utente che la modifica può causare "disastri" a meno che non si sia esperti
                Rispo = MsgBox(My.Resources.Questa_impostazione_può_comportare_un_considerevole_aumento_delle_dimensioni_del_database_di_LanleRix_per_poter_caricare_anche_le_applicazioni_di_questo_tipo_Si_consiglia_di_selezionarla_solo_se_è_ben_chiaro_il_suo_funzionamento_e_il_database_di_LanleRix_ha_sufficiente_spazio_per_poter_essere_espanso_Vuoi_proseguire, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
                Rispo = Windows.Forms.DialogResult.Yes
            End If
            If Rispo = Windows.Forms.DialogResult.No Then
                ' Declining clears the box, which re-enters this handler with the box clear; that
                ' nested call raises ValoriModificati even though the setting ends where it
                ' started.
                CheckBoxCaricaAncheSystemComponent.Checked = False
                Exit Sub
            End If
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub CheckBoxGeneraScriptPerFloppy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxGeneraScriptPerFloppy.CheckedChanged
        If Not SwFinestraInCaricamento Then RaiseEvent ValoriModificati()
    End Sub

    Private Sub UpDownLimitePostazioneCarico_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDownLimitePostazioneCarico.ValueChanged
        If Not SwFinestraInCaricamento Then RaiseEvent ValoriModificati()
    End Sub

    Private Sub UpDownConnectionTimeOut_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not SwFinestraInCaricamento Then RaiseEvent ValoriModificati()
    End Sub
    Private Sub UpDownGiorniCancellazioneLog_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDownGiorniCancellazioneLog.ValueChanged
        If Not SwFinestraInCaricamento Then RaiseEvent ValoriModificati()
    End Sub


    Private Sub CheckBoxUploadFileXML_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxUploadFileXML.CheckedChanged
        If Not SwFinestraInCaricamento Then RaiseEvent ValoriModificati()
    End Sub
    Private Sub UpDownAsyncQueryTimeOut_ValueChanged(sender As Object, e As EventArgs)
        If Not SwFinestraInCaricamento Then RaiseEvent ValoriModificati()
    End Sub
    Private Sub UpDownSleepThreadTimeOut_ValueChanged(sender As Object, e As EventArgs)
        If Not SwFinestraInCaricamento Then RaiseEvent ValoriModificati()
    End Sub
    ''' <summary>
    ''' Opens the KiXtart website with the system's default handler for web addresses.
    ''' </summary>
    Private Sub LabelSitoKiXtart_Click(sender As Object, e As EventArgs) Handles LabelSitoKiXtart.Click
        System.Diagnostics.Process.Start("http://www.kixtart.org")
    End Sub
    ''' <summary>
    ''' A failed start leaves the buttons unchanged. On success, the start button is disabled and
    ''' the connection test runs before listeners are told the state was saved.
    ''' </summary>
    Private Sub ButtonAvvia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvvia.Click
        Dim Errore As Boolean = False
        Try
            ServiceControllerLanleRixCon.Start()
        Catch EEccezione As Exception
            Errore = True
            MsgBox(My.Resources.Errori_durante_l_avvio_del_servizio_Il_sistema_ha_risposto_con_il_messaggio & ": " & EEccezione.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not Errore Then
            Me.ButtonAvvia.Enabled = False
            Me.TestaConnessioneConsole()
            RaiseEvent ValoriSalvati()
        End If
    End Sub

    Private Sub ButtonArresta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonArresta.Click
        Dim Errore As Boolean = False
        ' The stop request is sent only after the user confirms; answering No leaves everything
        ' unchanged.
        If MsgBox(My.Resources.Confermi_l_interruzione_del_connettore, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Try
                ServiceControllerLanleRixCon.Stop()
            Catch EEccezione As Exception
                Errore = True
                MsgBox(My.Resources.Errori_durante_l_arresto_del_servizio_Il_sistema_ha_risposto_con_il_messaggio & ": " & EEccezione.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not Errore Then
                Me.ButtonArresta.Enabled = False
                Me.TestaConnessioneConsole()
                RaiseEvent ValoriSalvati()
            End If
        End If
    End Sub
    Private Sub ButtonSospendi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSospendi.Click
    End Sub

    ''' <summary>
    ''' Resumes a paused service. Unlike start and stop, success only disables this button and
    ''' neither retests the connection nor raises ValoriSalvati.
    ''' </summary>
    Private Sub ButtonRiprendi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRiprendi.Click
        Dim Errore As Boolean = False
        Try
            ServiceControllerLanleRixCon.Continue()
        Catch EEccezione As Exception
            Errore = True
            MsgBox(My.Resources.Errori_durante_il_riavvio_del_servizio_Il_sistema_ha_risposto_con_il_messaggio & ": " & EEccezione.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not Errore Then
            Me.ButtonRiprendi.Enabled = False
        End If
    End Sub
    Private Sub TextBoxPortaTCP_LostFocus(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Both event signatures take no arguments, so listeners have to read the control's state
    ''' themselves to learn what changed.
    ''' </summary>
    Public Delegate Sub ValoriModificatiEventHandler()
    Public Delegate Sub ValoriSalvatiEventHandler()

End Class

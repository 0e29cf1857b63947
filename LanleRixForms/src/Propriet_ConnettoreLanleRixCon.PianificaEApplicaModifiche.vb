Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls.ComboBox
Imports LanleRixCon.MetodiRemoti
Imports DormeNix.Metadata
Imports DormeNix.RemoteMethods
Imports System.ServiceProcess
Imports System.Security.Permissions
Imports BrariDex.MetodiRemoti
Imports LanleRix.Registry

Partial Public Class ProprietàConnettoreLanleRixCon
    Inherits System.Windows.Forms.UserControl

#Region "Eventi interni"

    ''' <summary>
    ''' Pianifica per il worker l'aggiornamento completo di tutti gli oggetti del dominio.
    ''' </summary>
    ''' <param name="sender">Identificatore dell'oggetto chiamante.</param>
    ''' <param name="e">Parametri standard degli eventi del click del mouse.</param>
    ''' <remarks></remarks>
    Private Sub ButtonPianificaAggiornamentoCompleto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonPianificaAggiornamentoCompleto.Click

        ' Dichiarazione delle variabili
        Dim SwGrave As Boolean = False
        Dim Errore As Exception
        Dim StrErrore As String = ""
        Dim ErrorePianificazione As LanleRixCon.MetodiRemoti.ReturnGestionePianificazione
        Dim FormImpostazione As New FormProprietàConnettorePianificazione
        Dim SwErroreAvvioServizio As Boolean = False
        Dim SwImpostato As Boolean
        ' DATA_DUMMY works as a "no date" marker. A setting the server reports as set but carrying
        ' this date is shown as not set.
        Dim DataImpostata As Date = DATA_DUMMY
        Dim FrequenzaImpostata As Short = 30
        Dim SwProgrammazioneAttiva As Boolean = False
        Dim SwAggiornaNetBIOS As Boolean = False
        Dim SwAggiornaMAC As Boolean = False
        Dim SwLimitaAdUnaOrganizzazione As Boolean = False
        Dim SwLimitaAdUnDominio As Boolean = False
        Dim SwCreaMacchineInCarico As Boolean = True
        Dim SwInterrompiSeServizioAttivo As Boolean = True

        ' Legge l'attuale impostazione sul WebService 
        Try
            OggettoRemoto.LeggiAggiornamentoCompleto(SwImpostato, DataImpostata, FrequenzaImpostata, SwProgrammazioneAttiva, SwAggiornaNetBIOS, SwAggiornaMAC, SwLimitaAdUnaOrganizzazione, SwLimitaAdUnDominio, SwCreaMacchineInCarico, SwInterrompiSeServizioAttivo)
        Catch ex As Exception
            SwGrave = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        ' If reading the current settings fails, the error is shown and the handler exits without
        ' showing the dialog.
        If SwGrave = True Then Exit Sub

        ' Se non sono definite le impostazioni le toglie
        If SwImpostato = True AndAlso DataImpostata = DATA_DUMMY Then SwImpostato = False

        ' Mostra la form di impostazione pianificazione
        If FormImpostazione.ShowDialogConDati( _
            SwImpostato, _
            DataImpostata, _
            FrequenzaImpostata, _
            SwProgrammazioneAttiva, _
            SwAggiornaNetBIOS, _
            SwAggiornaMAC, _
            SwLimitaAdUnaOrganizzazione, _
            SwLimitaAdUnDominio, _
            SwCreaMacchineInCarico, _
            SwInterrompiSeServizioAttivo _
            ) = False Then Exit Sub ' Non è stato premuto il bottone ok

        ' Cerca di pianificare l'aggiornamento completo verso il servizio
        Try
            ' The schedule is saved on the server here, before the user is asked about a restart.
            ' Declining the restart later keeps the saved schedule.
            ErrorePianificazione = OggettoRemoto.PianificaAggiornamentoCompleto( _
              SwImpostato, _
              DataImpostata, _
              FrequenzaImpostata, _
              SwProgrammazioneAttiva, _
              SwAggiornaNetBIOS, _
              SwAggiornaMAC, _
              SwLimitaAdUnaOrganizzazione, _
              SwLimitaAdUnDominio, _
              SwCreaMacchineInCarico, _
              SwInterrompiSeServizioAttivo _
            )
        Catch Errore
            ' A thrown exception is turned into a severe scheduling result. Its message is kept so
            ' the user sees the real cause instead of the generic text.
            ErrorePianificazione = LanleRixCon.MetodiRemoti.ReturnGestionePianificazione.MODIFICA_PIANIFICAZIONE_FALLITA
            StrErrore = Errore.Message
        End Try

        ' Se riscontra un errore lo mostra
        If ErrorePianificazione <> LanleRixCon.MetodiRemoti.ReturnGestionePianificazione.MODIFICA_PIANIFICAZIONE_ESEGUITA Then
            ' StrErrore is filled only by the catch above. A non-saved result returned without an
            ' exception falls to the generic message.
            If Trim(StrErrore) <> "" Then
                MsgBox(StrErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else ' Non riesce ad impostare il servizio
                MsgBox(My.Resources.Il_server_remoto_ha_rilevato_errori_durante_la_registrazione_della_pianificazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' Exiting here means ValoriModificati is raised only after the server confirms the
            ' schedule was saved.
            Exit Sub ' Ci sono stati problemi
        End If

        ' Scatena l'evento per confermare che sono stati salvati i valori
        RaiseEvent ValoriModificati()

        ' Informa l'utente che sono state fatte modifiche e serve il riavvio del servizio
        If MsgBox( _
            My.Resources.Le_modifiche_apportate_richiedono_il_riavvio_del_servizio_per_la_loro_applicazione_Vuoi_riavviare_il_servizio, _
            MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, My.Resources.Attenzione) <> MsgBoxResult.Ok Then Exit Sub

        ' Controlla la connessione al server
        If TestaConnessioneConsole() = False Then
            ' The schedule is already saved and ValoriModificati already raised. Only the update,
            ' logging and restart steps below are skipped.
            MsgBox(My.Resources.Impossibile_scrivere_le_modifiche_quando_la_console_del_servizio_è_off_line, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        ' Diventa un uccellino
        Application.DoEvents()
        ' No Exit Sub follows this point, so every path through the Select reaches the cursor
        ' reset at the end.
        Cursor = Cursors.AppStarting

        ' Legge la modalità di aggiornamento dall'oggetto
        If ImpostaAggiornamento() <> LanleRixCon.MetodiRemoti.ReturnGestioneTipoAggiornamento.MODIFICA_TIPO_AGGIORNAMENTO_ESEGUITA Then
            ' A failure is only reported. Logging and the service restart still run, so the server
            ' can end up with only part of the settings applied.
            MsgBox(My.Resources.Impossibile_modificare_la_modalità_di_aggiornamento_dei_dati_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Legge la modalità di logging
        If ImpostaTipoLog() <> LanleRixCon.MetodiRemoti.ReturnGestioneTipoAggiornamento.MODIFICA_TIPO_AGGIORNAMENTO_ESEGUITA Then
            MsgBox(My.Resources.Impossibile_modificare_la_modalità_di_registrazione_degli_eventi_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Controllo quale messaggio deve inviare all'utente
        Select Case ServiceControllerLanleRixCon.Status

            ' In any pending state the service is not touched. ValoriSalvati is still raised after
            ' this Select even though nothing was restarted.
            Case ServiceControllerStatus.ContinuePending
                MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)

            Case ServiceControllerStatus.PausePending
                MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)

            Case ServiceControllerStatus.StartPending
                MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)

            Case ServiceControllerStatus.StopPending
                MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)

                ' Il servizio fornito da Console attivo e funzionante
            Case ServiceControllerStatus.Running

                ' Disattiva il pannello di comando
                Me.ButtonAvvia.Enabled = False

                ' Procede alla disattivazione e riattivazione 
                Try
                    ' WaitForStatus is given a timeout here, so a stop that hangs ends in the
                    ' catch. Stop and Start can throw, for example when the
                    ' service cannot be controlled, and the catch only sets the flag.
                    ServiceControllerLanleRixCon.Stop()
                    Application.DoEvents()
                    ServiceControllerLanleRixCon.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))
                Catch Errore
                    SwErroreAvvioServizio = True
                End Try
                ' Start is attempted only if the stop succeeded. One flag covers both steps, so a
                ' stop failure also skips the restart.
                If SwErroreAvvioServizio = True Then ' Servizio non stoppabile
                    MsgBox(My.Resources.Impossibile_arrestare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)

                Else
                    Try ' Servizio stoppato lo riavvia 
                        ServiceControllerLanleRixCon.Start()
                        Application.DoEvents()
                        ServiceControllerLanleRixCon.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                    Catch Errore
                        SwErroreAvvioServizio = True
                    End Try
                    If SwErroreAvvioServizio = True Then ' Servizio non riavviato
                        MsgBox(My.Resources.Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If

                ' Il servizio fornito da Console in pausa
            Case ServiceControllerStatus.Paused

                ' Disattiva il pannello di comando
                Me.ButtonRiprendi.Enabled = False

                ' A paused service is resumed, then stopped and started again, so it ends in
                ' Running after a full restart. Each step runs only while SwErroreAvvioServizio is
                ' still False.
                Try ' Il servizio mette in run 
                    ServiceControllerLanleRixCon.Continue()
                    Application.DoEvents()
                    ServiceControllerLanleRixCon.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                Catch Errore
                    SwErroreAvvioServizio = True
                End Try
                If SwErroreAvvioServizio = True Then  ' Servizio non put in running
                    MsgBox(My.Resources.Impossibile_riprendere_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Else
                    Try ' Servizio attivo lo stoppa 
                        ServiceControllerLanleRixCon.Stop()
                        Application.DoEvents()
                        ServiceControllerLanleRixCon.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))
                    Catch Errore
                        SwErroreAvvioServizio = True
                    End Try
                    If SwErroreAvvioServizio = True Then ' Servizio non stoppabile
                        MsgBox(My.Resources.Impossibile_arrestare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Else ' Servizio stoppato lo riavvia 
                        Try
                            ServiceControllerLanleRixCon.Start()
                            Application.DoEvents()
                            ServiceControllerLanleRixCon.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                        Catch Errore
                            SwErroreAvvioServizio = True
                        End Try
                        If SwErroreAvvioServizio = True Then ' Servizio non riavviato
                            MsgBox(My.Resources.Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                End If ' Servizio non stoppabile

                ' Servizio fornito dalla console fermo
            Case ServiceControllerStatus.Stopped

                ' A stopped service only needs a start to pick up the new settings.
                Try ' Avvia il servizio
                    ServiceControllerLanleRixCon.Start()
                    Application.DoEvents()
                    ServiceControllerLanleRixCon.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                Catch Errore
                    SwErroreAvvioServizio = True
                End Try
                If SwErroreAvvioServizio = True Then ' Servizio non riavviato
                    MsgBox(My.Resources.Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

        End Select

        ' Scatena l'evento per confermare che sono stati salvati i valori
        RaiseEvent ValoriSalvati()

        ' Diventa un uccellino
        Cursor = Cursors.Default

    End Sub

#End Region

#Region "Funzioni Interne"

    ''' <summary>
    ''' Disattiva tutti gli elementi di controllo dell'oggetto.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ControlliDisattivaTutti()

        ' Only the settings controls are disabled. ButtonAvvia and ButtonRiprendi are not in this
        ' list.
        Me.ButtonEseguiAggiornamentoCompleto.Enabled = False
        Me.ButtonPianificaAggiornamentoCompleto.Enabled = False
        Me.CheckBoxUploadFileXML.Enabled = False
        Me.RadioButtonAggiornaNetBIOS.Enabled = False
        Me.RadioButtonAggiornaMAC.Enabled = False
        Me.ImageComboOrganizzazioni.Enabled = False
        Me.CheckBoxLimitaContestoOrganizzazione.Enabled = False
        Me.CheckBoxInserisciInCarico.Enabled = False
        Me.UpDownLimitePostazioneCarico.Enabled = False
        Me.TextBoxDominioWorkGroup.Enabled = False
        Me.CheckBoxLimitaContestoDominioWorkGroup.Enabled = False
        Me.RadioButtonTipoLogCritici.Enabled = False
        Me.RadioButtonTipoLogCriticiWarning.Enabled = False
        Me.RadioButtonTipoLogCriticiWarningInfo.Enabled = False
        Me.CheckBoxRegistraSQLServer.Enabled = False
        Me.CheckBoxRegistraApplicationLog.Enabled = False
        Me.UpDownGiorniCancellazioneLog.Enabled = False
        Me.TextBoxPercorsoKixtart.Enabled = False
        Me.ButtonSfogliaKixtart.Enabled = False
        Me.CheckBoxCaricaAncheSystemComponent.Enabled = False
        Me.CheckBoxGeneraScriptPerFloppy.Enabled = False
        Me.ButtonAggiornaScript.Enabled = False

    End Sub

    ''' <summary>
    ''' Applica le modifiche del tipo di registrazione degli eventi al servizio remoto
    ''' </summary>
    ''' <returns>Esito dell'operazione</returns>
    ''' <remarks></remarks>
    Public Function ImpostaTipoLog() As LanleRixCon.MetodiRemoti.ReturnGestioneTipoAggiornamento

        ' Imposta i giorni di mantenimento delle informazioni
        GiorniCancellazioneLog = UpDownGiorniCancellazioneLog.Value

        ' Imposta lo stato dei check box sui type locali            
        If RadioButtonTipoLogCritici.Checked = True Then
            ' Three log levels times three destinations give nine values. If neither destination
            ' box is checked, the Application Log variant is used. For example, Critici with only
            ' SQL Server checked gives LogSoloCriticiSuDataBase.
            If CheckBoxRegistraSQLServer.Checked = True And CheckBoxRegistraApplicationLog.Checked = True Then
                TipoLogging = LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SQL_SYSTEM
            Else
                If CheckBoxRegistraSQLServer.Checked = True Then
                    TipoLogging = LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SQL
                Else
                    TipoLogging = LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SYSTEM
                End If
            End If
        Else
            ' If neither of the first two level options is checked, the method falls through to
            ' the LogTutto values.
            If RadioButtonTipoLogCriticiWarning.Checked = True Then
                If CheckBoxRegistraSQLServer.Checked = True And CheckBoxRegistraApplicationLog.Checked = True Then
                    TipoLogging = LanleRixCon.MetodiRemoti.TipoLogging.TIPO_WARNING_CRITICAL_SQL_SYSTEM
                Else
                    If CheckBoxRegistraSQLServer.Checked = True Then
                        TipoLogging = LanleRixCon.MetodiRemoti.TipoLogging.TIPO_WARNING_CRITICAL_SQL
                    Else
                        TipoLogging = LanleRixCon.MetodiRemoti.TipoLogging.TIPO_WARNING_CRITICAL_SYSTEM
                    End If
                End If
            Else
                If CheckBoxRegistraSQLServer.Checked = True And CheckBoxRegistraApplicationLog.Checked = True Then
                    TipoLogging = LanleRixCon.MetodiRemoti.TipoLogging.TIPO_INFO_WARNING_CRITICAL_SQL_SYSTEM
                Else
                    If CheckBoxRegistraSQLServer.Checked = True Then
                        TipoLogging = LanleRixCon.MetodiRemoti.TipoLogging.TIPO_INFO_WARNING_CRITICAL_SQL
                    Else
                        TipoLogging = LanleRixCon.MetodiRemoti.TipoLogging.TIPO_INFO_WARNING_CRITICAL_SYSTEM
                    End If
                End If
            End If
        End If

        ' Ritorna se ha impostato sul server remoto correttamente
        Return OggettoRemoto.ImpostaTipoLogging(TipoLogging, GiorniCancellazioneLog)

    End Function

    ''' <summary>
    ''' Applica le modifiche del tipo di aggiornamento al servizio remoto
    ''' </summary>
    ''' <returns>Esito dell'operazione</returns>
    ''' <remarks></remarks>
    Public Function ImpostaAggiornamento() As LanleRixCon.MetodiRemoti.ReturnGestioneTipoAggiornamento
        Dim Errore As Exception
        Dim SwErrore As Boolean = False

        ' Se il database è stato aggiornato abilita MAC
        If VersioneDataBase >= New Version(3, 5, 0) Then

            ' Imposta il tipo di aggiornemento su in base al controllo box locale
            If RadioButtonAggiornaNetBIOS.Checked = True Then
                ' The radio button decides only when the database is 3.5.0 or later. For example,
                ' a 3.4.9 database always gets AggiornaNetBios, even with the MAC option selected.
                TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS
            Else
                TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_MAC_ADDRESS
            End If

        Else ' Database minore tipo di aggiornamento per NetBIOS

            ' Imposta il tipo di aggiornemento su in base al controllo box locale
            TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS

        End If

        If CheckBoxLimitaContestoOrganizzazione.Checked = True Then
            Try
                ' Any exception while reading the selected item's Tag as a Guid lands in the
                ' catch. The call still goes ahead with GUID_NULLO and new-machine creation off.
                ' SwErrore is never returned to the caller.
                SIDOrganizzazioneLimite = CType(ImageComboOrganizzazioni.SelectedItem.Tag, Guid)
            Catch Errore
                SwErrore = True
                ' Imposta un Guid nullo per evitare errori sull'oggetto remoto
                SIDOrganizzazioneLimite = GUID_NULLO
            End Try

            ' Se non c'è stato errore
            If SwErrore = False Then
                ' Creating new machines in charge is sent as enabled only together with a valid
                ' organization limit. Every other path forces it off with a limit of 0.
                If CheckBoxInserisciInCarico.Checked = True Then
                    SwCreaMacchineNuoveInCarico = True
                    LimiteMacchineNuoveInCarico = UpDownLimitePostazioneCarico.Value
                Else
                    SwCreaMacchineNuoveInCarico = False
                    LimiteMacchineNuoveInCarico = 0
                End If
            Else
                SwCreaMacchineNuoveInCarico = False
                LimiteMacchineNuoveInCarico = 0
            End If

        Else
            SIDOrganizzazioneLimite = GUID_NULLO
            SwCreaMacchineNuoveInCarico = False
            LimiteMacchineNuoveInCarico = 0
        End If

        If CheckBoxLimitaContestoDominioWorkGroup.Checked = True Then
            ' Text made only of spaces trims to an empty string. The line below then also unchecks
            ' the box, so the domain limit shows as off.
            DominioWorkGroupLimite = Trim(TextBoxDominioWorkGroup.Text)
        Else
            DominioWorkGroupLimite = ""
        End If

        ' Se la stringa è nulla azzera il checkbox
        If DominioWorkGroupLimite = "" Then CheckBoxLimitaContestoDominioWorkGroup.Checked = False

        ' Imposta la property locale
        SwCaricaAncheApplicazioniDiSistema = CheckBoxCaricaAncheSystemComponent.Checked

        ' Imposta le property locali
        SwGeneraScriptPerFloppy = CheckBoxGeneraScriptPerFloppy.Checked
        SwUploadFileDatiXML = CheckBoxUploadFileXML.Checked

        'Scrive la modifica sul server remoto
        If OggettoRemoto.LeggiVersioneTalleEldedexDaRegistry() <= New Version(3, 0, 7) Then ' Gestito il vecchio protocollo
            Return OggettoRemoto.ImpostaTipoAggiornamento( _
                            TipoAggiornamento, _
                            SIDOrganizzazioneLimite, _
                            SwCreaMacchineNuoveInCarico, _
                            LimiteMacchineNuoveInCarico, _
                            DominioWorkGroupLimite, _
                            SwGeneraScriptPerFloppy, _
                            SwUploadFileDatiXML _
                            )
        Else ' Gestito il protocollo 3.0.8
            SwCaricaAncheApplicazioniDiSistema = CheckBoxCaricaAncheSystemComponent.Checked
            Return OggettoRemoto.ImpostaTipoAggiornamento308( _
                            TipoAggiornamento, _
                            SIDOrganizzazioneLimite, _
                            SwCreaMacchineNuoveInCarico, _
                            LimiteMacchineNuoveInCarico, _
                            DominioWorkGroupLimite, _
                            SwGeneraScriptPerFloppy, _
                            SwUploadFileDatiXML, _
                            SwCaricaAncheApplicazioniDiSistema _
                            )
        End If

    End Function

    ''' <summary>
    ''' Rende definitive le modifiche applicate
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ApplicaModifiche()
        ' Nothing is sent to the server unless the user answers Yes and the console is reachable.
        ' Answering No leaves every change unsent.
        Dim SwErroreAvvioServizio As Boolean = False
        Dim Errore As Exception

        ' Informa l'utente che sono state fatte modifiche e serve il riavvio del servizio
        If MsgBox( _
            My.Resources.Le_modifiche_apportate_richiedono_il_riavvio_del_servizio_per_la_loro_applicazione_Vuoi_riavviare_il_servizio, _
            MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) <> MsgBoxResult.Yes Then Exit Sub

        ' Controlla la connessione al server
        If TestaConnessioneConsole() = False Then
            MsgBox(My.Resources.Impossibile_scrivere_le_modifiche_quando_la_console_del_servizio_è_off_line, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        ' Diventa un uccellino
        Application.DoEvents()
        Cursor = Cursors.AppStarting

        ' Legge la modalità di aggiornamento dall'oggetto
        If ImpostaAggiornamento() <> LanleRixCon.MetodiRemoti.ReturnGestioneTipoAggiornamento.MODIFICA_TIPO_AGGIORNAMENTO_ESEGUITA Then
            ' The four updates are independent. Each failure is reported, the next one is still
            ' attempted, and the restart happens regardless.
            MsgBox(My.Resources.Impossibile_modificare_la_modalità_di_aggiornamento_dei_dati_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Legge la modalità di logging
        If ImpostaTipoLog() <> LanleRixCon.MetodiRemoti.ReturnGestioneTipoAggiornamento.MODIFICA_TIPO_AGGIORNAMENTO_ESEGUITA Then
            MsgBox(My.Resources.Impossibile_modificare_la_modalità_di_registrazione_degli_eventi_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Legge il percorso di KiXtart 
        If ImpostaKiXtart() <> LanleRixCon.MetodiRemoti.ReturnGestioneKiXtart.MODIFICA_PERCORSO_KIXTART_ESEGUITA Then
            MsgBox(My.Resources.Impossibile_modificare_il_percorso_di_rete_di_KiXtart_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Legge le impostazioni delle informazioni avanzate sul web service (TimeOut)
        If ImpostaInformazioniAvanzate() <> LanleRixCon.MetodiRemoti.ReturnGestioneInformazioniAvanzate.MODIFICA_INFORMAZIONI_ESEGUITA Then
            MsgBox(My.Resources.Impossibile_modificare_il_valore_ConnectionTimeOut_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Controllo quale messaggio deve inviare all'utente
        Select Case ServiceControllerLanleRixCon.Status

            ' This Select repeats the restart sequence of
            ' ButtonPianificaAggiornamentoCompleto_Click. A change to the restart rules has to be
            ' made in both places.
            Case ServiceControllerStatus.ContinuePending
                MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)

            Case ServiceControllerStatus.PausePending
                MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)

            Case ServiceControllerStatus.StartPending
                MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)

            Case ServiceControllerStatus.StopPending
                MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)

                ' Il servizio fornito da Console attivo e funzionante
            Case ServiceControllerStatus.Running

                ' Disattiva il pannello di comando
                Me.ButtonAvvia.Enabled = False

                ' Procede alla disattivazione e riattivazione 
                Try
                    ServiceControllerLanleRixCon.Stop()
                    Application.DoEvents()
                    ServiceControllerLanleRixCon.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))
                Catch Errore
                    SwErroreAvvioServizio = True
                End Try
                If SwErroreAvvioServizio = True Then ' Servizio non stoppabile
                    MsgBox(My.Resources.Impossibile_arrestare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)

                Else
                    Try ' Servizio stoppato lo riavvia 
                        ServiceControllerLanleRixCon.Start()
                        Application.DoEvents()
                        ServiceControllerLanleRixCon.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                    Catch Errore
                        SwErroreAvvioServizio = True
                    End Try
                    If SwErroreAvvioServizio = True Then ' Servizio non riavviato
                        MsgBox(My.Resources.Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If

                ' Il servizio fornito da Console in pausa
            Case ServiceControllerStatus.Paused

                ' Disattiva il pannello di comando
                Me.ButtonRiprendi.Enabled = False

                ' The sequence is resume, then stop, then start. Each transition runs only if the
                ' previous one did not throw.
                Try ' Il servizio mette in run 
                    ServiceControllerLanleRixCon.Continue()
                    Application.DoEvents()
                    ServiceControllerLanleRixCon.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                Catch Errore
                    SwErroreAvvioServizio = True
                End Try
                If SwErroreAvvioServizio = True Then  ' Servizio non put in running
                    MsgBox(My.Resources.Impossibile_riprendere_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Else
                    Try ' Servizio attivo lo stoppa 
                        ServiceControllerLanleRixCon.Stop()
                        Application.DoEvents()
                        ServiceControllerLanleRixCon.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))
                    Catch Errore
                        SwErroreAvvioServizio = True
                    End Try
                    If SwErroreAvvioServizio = True Then ' Servizio non stoppabile
                        MsgBox(My.Resources.Impossibile_arrestare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Else ' Servizio stoppato lo riavvia 
                        Try
                            ServiceControllerLanleRixCon.Start()
                            Application.DoEvents()
                            ServiceControllerLanleRixCon.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                        Catch Errore
                            SwErroreAvvioServizio = True
                        End Try
                        If SwErroreAvvioServizio = True Then ' Servizio non riavviato
                            MsgBox(My.Resources.Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                End If ' Servizio non stoppabile

                ' Servizio fornito dalla console fermo
            Case ServiceControllerStatus.Stopped

                ' Starting is enough here, because a stopped service reads the new settings when
                ' it starts.
                Try ' Avvia il servizio
                    ServiceControllerLanleRixCon.Start()
                    Application.DoEvents()
                    ServiceControllerLanleRixCon.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                Catch Errore
                    SwErroreAvvioServizio = True
                End Try
                If SwErroreAvvioServizio = True Then ' Servizio non riavviato
                    MsgBox(My.Resources.Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

        End Select

        ' Scatena l'evento per confermare che sono stati salvati i valori
        RaiseEvent ValoriSalvati()

        ' Diventa un uccellino
        Cursor = Cursors.Default

    End Sub

#End Region

End Class

''' <summary>
''' Modal editor for one supplier. The caller passes a grid of suppliers, and Back and Next step
''' through that grid's rows.
''' </summary>
Public Class FormModificaFornitore350

    ''' <summary>
    ''' Becomes True after any successful save, by OK or by Apply, and never goes back to False. The
    ''' caller therefore gets True even if the user applied changes and then cancelled.
    ''' </summary>
    Dim ValoreRitorno_internal As Boolean = False
    ''' <summary>
    ''' Makes InizializzaControllo run its body only once per form instance. Server, database and
    ''' timeout from any later call are ignored.
    ''' </summary>
    Dim SwControlloInizializzato_internal As Boolean = False      'sw che mi indica se l'oggetto sia già stato inizializzato

    Dim NomeServer_internal As String = ""                       'passo i parametri qui per rentadorzzare il discorso con una griglia di fornitori, un asset di struttura o un'ID situazione
    Dim NomeDataBase_internal As String = ""                  'passo i parametri qui per rentadorzzare il discorso con una griglia di fornitori, un asset di struttura o un'ID situazione
    Dim ConnectionTimeOut_internal As Int16 = 0               'passo i parametri qui per rentadorzzare il discorso con una griglia di fornitori, un asset di struttura o un'ID situazione
    Dim LogiXSP_internal As LanleRix.StoredProcedures.SP     'oggetto Stored Procedure. Lo inizializzo dall'esterno, in modo tale che non si inizializzino tante classi quanti sono gli oggetti di visualizzazione delle classi
    Dim ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni  'oggetto con le funzioni comuni  Lo inizializzo dall'esterno, in modo tale che non si inizializzino tante classi quanti sono gli oggetti di visualizzazione delle classi
    Dim SIDOrganizzazione_internal As Guid
    Dim SIDFornitore_internal As Guid
    Dim GrigliaFornitori_internal As DataGridView
    ''' <summary>
    ''' Stays Nothing when the dialog is opened without a calling list. In that case no list row is
    ''' refreshed after a save.
    ''' </summary>
    Dim FinestraElencoFornitori350_internal As LanleRix.FormElencoFornitoriEreditato350

    ''' <summary>
    ''' Viene settato a true quando vengono cambiati dei dati
    ''' serve a vedere se cancella tutti i dati in modo definitivo o no
    ''' </summary>
    ''' <remarks></remarks>
    Dim SwValoriModificati_internal As Boolean = False   'ritorna subito True questo SW se sono stati modificati i dati del fornitore

    Dim PuntatoreStruttura_internal As LanleRix.Struttura.Asset

    ''' <summary>
    ''' Creates the shared stored procedure and common module objects on the first call only.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)

        'qui inizializzo la classe con le Stored Procedures.
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If

    End Sub

    ''' <summary>
    ''' Blocks until the dialog closes. Griglia must have at least one selected row even when
    ''' FinestraChiamante is Nothing, because SelectedRows(0) is read below and again after every
    ''' save.
    ''' </summary>
    Friend Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByRef Griglia As DataGridView, ByRef PuntatoreStruttura As LanleRix.Struttura.Asset, ByRef FinestraChiamante As LanleRix.FormElencoFornitoriEreditato350) As Boolean

        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDFornitore_internal = SIDFornitore
        GrigliaFornitori_internal = Griglia
        PuntatoreStruttura_internal = PuntatoreStruttura
        ' Without a calling window the Back and Next buttons are hidden. The grid is still read.
        If FinestraChiamante IsNot Nothing Then
            FinestraElencoFornitori350_internal = FinestraChiamante
        Else
            'qui siamo nel caso in cui arrivino dal menu contestuale, quindi senza elenco complessivo
            ButtonIndietro.Visible = False
            ButtonAvanti.Visible = False
        End If

        'carico il controllo
        OggettoProprietàFornitore350.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDFornitore_internal)

        'gestione del flag di dati variati. Inizializzo SwValoriModificati a false
        AbilitaDisabilitaBottoniSpostamento()
        ' Cleared after CaricaDati, so a ValoriModificati raised while the control loads does not
        ' count as a user edit.
        SwValoriModificati_internal = False
        ButtonApplica.Enabled = False

        Me.ShowDialog()

        Return ValoreRitorno_internal

    End Function

    ''' <summary>
    ''' Every close goes through here, including the Me.Close after a successful OK. Pending edits
    ''' trigger a confirmation.
    ''' </summary>
    Private Sub FormModificaFornitore350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'qui se l'utente vuole uscire senza salvare deve avere un messaggio che avverta che sono stati modificati gli attributi e se vuole proseguire e perdere le modifiche

        If SwValoriModificati_internal = True Then

            ' Only Yes lets the close go ahead. Any other answer keeps the dialog open with the
            ' edits intact.
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If

        Else
            e.Cancel = False
        End If

    End Sub

    ''' <summary>
    ''' Tab order is set in code and overrides the designer order. ButtonApplica gets no index here.
    ''' </summary>
    Private Sub FormProprietàFornitore350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim TabIndex As Int32 = 0

        GlobalizzaControlli()

        OggettoProprietàFornitore350.TabIndex = TabIndex : TabIndex += 1


        ButtonHelp.TabIndex = TabIndex : TabIndex += 1

        ButtonSalva.TabIndex = TabIndex : TabIndex += 1
        ButtonInviaA.TabIndex = TabIndex : TabIndex += 1
        ButtonTrova.TabIndex = TabIndex : TabIndex += 1
        ButtonIndietro.TabIndex = TabIndex : TabIndex += 1
        ButtonAvanti.TabIndex = TabIndex : TabIndex += 1

        ButtonOK.TabIndex = TabIndex : TabIndex += 1
        ButtonAnnulla.TabIndex = TabIndex : TabIndex += 1

        OggettoProprietàFornitore350.Focus()
    End Sub

    Private Sub FormProprietàFornitore350_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Set in Shown rather than Load. GlobalizzaControlli in Load sets the bare title, and the
        ' supplier description is appended here.
        Me.Text = My.Resources.Proprietà_del_fornitore & " " & OggettoProprietàFornitore350.DescrizioneFornitore
        OggettoProprietàFornitore350.SetFocusIniziale()
    End Sub


    Sub GlobalizzaControlli()

        Me.Text = My.Resources.Proprietà_del_fornitore
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        ButtonApplica.Text = My.Resources.Applica

    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim ArgomentoHelp As New LanleRix.StoredProcedures.Help35

        ModuliComuni_internal.ShowHelp(Me, ArgomentoHelp.HelpFile, HelpNavigator.Topic, ArgomentoHelp.TPFornitori)
    End Sub

    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click
        ModuliComuni_internal.SalvaOggettoFornitoreXML(NomeServer_internal, NomeDataBase_internal, OggettoProprietàFornitore350.SIDOrganizzazione, OggettoProprietàFornitore350.SIDFornitore)
    End Sub

    Private Sub ButtonInviaA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaA.Click
        Dim OutlApp As Object
        Dim OMailMessage As Object

        Dim VersioneOutlook As Int16
        Dim NomeFileXML_LanleRix As String = ""

        ' The check comes before the export, so no XML file is written when Outlook cannot be
        ' used.
        If ModuliComuni_internal.IsAdministrator = True Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Exit Sub
        End If

        ' The file is written before Outlook is started, so it exists even if the automation below
        ' fails.
        NomeFileXML_LanleRix = ModuliComuni_internal.SalvaOggettoFornitoreXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, OggettoProprietàFornitore350.SIDOrganizzazione, OggettoProprietàFornitore350.SIDFornitore, OggettoProprietàFornitore350.DescrizioneFornitore)

        Try
            ' Late-bound COM automation. Any failure, including Outlook not being installed, ends
            ' in the Catch and is reported with the system message.
            OutlApp = CreateObject("Outlook.application")
            VersioneOutlook = Val(OutlApp.GetNameSpace("MAPI").Application.Version)
            OMailMessage = OutlApp.createitem(0) ' olmailitem
            OMailMessage.Subject = My.Resources.Fornitore & ": " & OggettoProprietàFornitore350.DescrizioneFornitore
            ' 1 attaches the file by value, as a copy inside the message.
            OMailMessage.Attachments.Add(NomeFileXML_LanleRix, 1)
            ' Display only opens the draft. The user sends it.
            OMailMessage.Display
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the current supplier in the structure tree, but only if a root node there has the same
    ''' server and database as this dialog, ignoring case.
    ''' </summary>
    Private Sub ButtonTrova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTrova.Click

        Dim ANodoAscendente As TreeNode
        Dim TrovatoElo As Boolean = False

        'qui lo leggo con un try catch perchè non ho l'evento che mi dice quando finisce il refresh.
        Try
            ' The tree may be in the middle of a refresh, so reading the first root node can fail.
            ' Nothing then means no connection.
            ANodoAscendente = PuntatoreStruttura_internal.Albero.Nodes.Item(0)
        Catch Ex As Exception
            ANodoAscendente = Nothing
        End Try

        ' The structure panel is made visible before the connection check, so it appears even when
        ' the error message follows.
        If ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            ModuloInizio.FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If

        PuntatoreStruttura_internal.Focus()

        If ANodoAscendente Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Exit Sub
        End If

        ' Reuses ANodoAscendente as the loop variable. The loop does not stop at the first match;
        ' any matching root node sets TrovatoElo.
        For Each ANodoAscendente In PuntatoreStruttura_internal.Albero.Nodes
            'ora devo trovare un asset del mio tipo all'interno del next

            'aggiungo la parte riferita all'eventuale ins autonomo
            If ANodoAscendente.Tag.NomeServer.ToUpper = NomeServer_internal.ToUpper And ANodoAscendente.Tag.NomeDataBase.ToUpper = NomeDataBase_internal.ToUpper Then
                TrovatoElo = True
            End If
        Next

        If TrovatoElo = True Then
            Dim ObjPuntatore As Forms.ControlloFornitore350
            ObjPuntatore = OggettoProprietàFornitore350
            PuntatoreStruttura_internal.MostraFornitore(NomeServer_internal, NomeDataBase_internal, ObjPuntatore.SIDOrganizzazione, ObjPuntatore.SIDFornitore)
            ObjPuntatore = Nothing
        Else
            MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Moves the grid selection one row down and loads that supplier. Unsaved edits are discarded
    ''' only after the user confirms.
    ''' </summary>
    Private Sub ButtonAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click
        Dim ATagPuntatoreFornitore As LanleRix.StoredProcedures.PuntatoreOggettoFornitore
        Dim IndexPuntatore As Int32

        Dim SegnalaAllOperatore As MsgBoxResult
        Dim Esegui As Boolean
        'qui avanzo di 1.
        'salvo la pos corrente
        IndexPuntatore = GrigliaFornitori_internal.SelectedRows(0).Index

        'controllo se posso avanzare
        If IndexPuntatore >= GrigliaFornitori_internal.Rows.Count - 1 Then
            'non posso proseguire
        Else
            'check sw modificati
            If SwValoriModificati_internal = True Then
                'devo segnalare che è stato modificato il valore
                SegnalaAllOperatore = MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                If SegnalaAllOperatore = MsgBoxResult.Yes Then
                    Esegui = True
                    ' The flag is cleared and Apply disabled before reloading, so the next
                    ' supplier starts with no pending changes.
                    SwValoriModificati_internal = False
                    ButtonApplica.Enabled = False
                Else
                    Esegui = False
                End If
            Else
                'sw non modificato
                Esegui = True
            End If

            If Esegui = True Then
                'deseleziono la linea 1
                GrigliaFornitori_internal.Rows.Item(IndexPuntatore + 1).Selected = True
                GrigliaFornitori_internal.Rows.Item(IndexPuntatore).Selected = False


                'devo assegnare il valore a tutti gli attributi dell'objfornitore350
                '[cambio fornitore con quello attuale].
                ATagPuntatoreFornitore = GrigliaFornitori_internal.Rows.Item(IndexPuntatore + 1).Tag
                ' Each grid row's Tag must hold a PuntatoreOggettoFornitore.
                SIDOrganizzazione_internal = ATagPuntatoreFornitore.SIDOrganizzazione
                SIDFornitore_internal = ATagPuntatoreFornitore.SIDFornitore

                OggettoProprietàFornitore350.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDFornitore_internal)
                SwValoriModificati_internal = False
                ButtonApplica.Enabled = False
                Me.Text = My.Resources.Proprietà_del_fornitore & " " & OggettoProprietàFornitore350.DescrizioneFornitore
            End If
        End If

        'qui sotto aggiorno lo stato della vista
        AbilitaDisabilitaBottoniSpostamento()


    End Sub

    Private Sub ButtonIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click

        Dim ATagPuntatoreFornitore As LanleRix.StoredProcedures.PuntatoreOggettoFornitore
        Dim IndexPuntatore As Int32

        Dim SegnalaAllOperatore As MsgBoxResult 'segnalo se vuole proseguire senza salvare
        Dim Esegui As Boolean 'da sottoporre a controllo la modifica dei valori

        'salvo la pos corrente
        IndexPuntatore = GrigliaFornitori_internal.SelectedRows(0).Index

        ' Row 0 is the first row, so there is nothing before it.
        If IndexPuntatore <= 0 Then
            'non posso proseguire
        Else

            'ho comunque bisogno di un check sw modificati
            If SwValoriModificati_internal = True Then
                'devo segnalare che è stato modificato il valore
                SegnalaAllOperatore = MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                If SegnalaAllOperatore = MsgBoxResult.Yes Then
                    Esegui = True

                    'faccio qui anche il rollback del sw cambiamenti
                    SwValoriModificati_internal = False
                    ButtonApplica.Enabled = False

                Else
                    Esegui = False
                End If

            Else
                'sw non modificato
                Esegui = True
            End If

            If Esegui = True Then
                'deseleziono la linea 1
                GrigliaFornitori_internal.Rows.Item(IndexPuntatore - 1).Selected = True
                GrigliaFornitori_internal.Rows.Item(IndexPuntatore).Selected = False

                ATagPuntatoreFornitore = GrigliaFornitori_internal.Rows.Item(IndexPuntatore - 1).Tag

                SIDOrganizzazione_internal = ATagPuntatoreFornitore.SIDOrganizzazione
                SIDFornitore_internal = ATagPuntatoreFornitore.SIDFornitore

                OggettoProprietàFornitore350.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDFornitore_internal)
                SwValoriModificati_internal = False
                ButtonApplica.Enabled = False
                Me.Text = My.Resources.Proprietà_del_fornitore & " " & OggettoProprietàFornitore350.DescrizioneFornitore
            End If
        End If

        'qui sotto aggiorno lo stato della vista
        AbilitaDisabilitaBottoniSpostamento()

    End Sub

    Private Sub DisabilitaBottoniSpostamento()

        '1. Devo spegnere i bottoni avanti e indietro
        ButtonAvanti.Enabled = False
        ButtonIndietro.Enabled = False

    End Sub

    ''' <summary>
    ''' Enables Back and Next from the selected row's position. Example with 5 rows: at index 0 Back
    ''' is off and Next is on; at index 4 (Rows.Count - 1) Next is off.
    ''' </summary>
    Private Sub AbilitaDisabilitaBottoniSpostamento()
        Dim IndexPuntatore As Int32
        IndexPuntatore = GrigliaFornitori_internal.SelectedRows(0).Index

        If IndexPuntatore <= 0 Then
            ButtonIndietro.Enabled = False
        Else
            ButtonIndietro.Enabled = True
        End If

        If IndexPuntatore >= GrigliaFornitori_internal.Rows.Count - 1 Then
            ButtonAvanti.Enabled = False
        Else
            ButtonAvanti.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' The dialog closes only when the save succeeds. On failure it stays open, and no message is
    ''' shown here.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        'qui sfrutterò questa funzione per poter fare il salva direttamente e quindi salvare in 1 solo punto. E' coerente considerando l'architettura precedente in WinForm.


        'qui devo vedere come salvare la situazione e poterne uscire di qui. Per la gestione externa devo fare il save e fare in modo che abbia salvato correttamente per consentire la chiusura della form, altrimenti giro l'errore e segnalo il messaggio.
        'ho bisogno qui di un controllo salvato o no.

        If OggettoProprietàFornitore350.SPFornitoreCreaOModifica() = True Then
            ValoreRitorno_internal = True
            If FinestraElencoFornitori350_internal IsNot Nothing Then
                ' After navigation the selected row is the supplier shown now, so the caller's
                ' list row for that supplier is refreshed.
                FinestraElencoFornitori350_internal.LeggiRigaTabellaFornitori(GrigliaFornitori_internal.SelectedRows(0).Index)
            End If
            Me.Close()
        Else
            'qui gestisco l'eventuale errore dove qui non ho messaggi da dare perchè già dati.
        End If

    End Sub

    ''' <summary>
    ''' Saves without closing. The return value stays True even if the dialog is cancelled later.
    ''' </summary>
    Private Sub ButtonApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click
        If OggettoProprietàFornitore350.SPFornitoreCreaOModifica() = True Then
            ValoreRitorno_internal = True
            ButtonApplica.Enabled = False
            If FinestraElencoFornitori350_internal IsNot Nothing Then
                FinestraElencoFornitori350_internal.LeggiRigaTabellaFornitori(GrigliaFornitori_internal.SelectedRows(0).Index)
            End If
        End If
    End Sub

    Private Sub OggettoProprietàFornitore350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles OggettoProprietàFornitore350.Load

    End Sub

    Private Sub OggettoProprietàFornitore350_ValoriSalvati() Handles OggettoProprietàFornitore350.ValoriSalvati
        SwValoriModificati_internal = False
        ButtonApplica.Enabled = False
        ' The description may have changed with the save, so the title is rebuilt.
        Me.Text = My.Resources.Proprietà_del_fornitore & " " & OggettoProprietàFornitore350.DescrizioneFornitore
        'qui lo spegnimento del pulsante del salva e del cambiamento di stato dell'oggetto fornitore
    End Sub

    Private Sub OggettoProprietàFornitore350_ValoriModificati() Handles OggettoProprietàFornitore350.ValoriModificati
        'qui lo spegnimento del pulsante del salva e del cambiamento di stato dell'oggetto fornitore
        SwValoriModificati_internal = True
        ' Apply is enabled only while there are unsaved edits.
        ButtonApplica.Enabled = True
    End Sub

End Class

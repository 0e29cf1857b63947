''' <summary>
''' Shows the properties of one postazione record in a modal dialog, hosted in the embedded
''' OggettoProprietàPostazione351 control, and lets the user step through the rows of the caller's
''' grid. ShowDialogConDati is the entry point: it creates the helpers once, gets the record's area,
''' site, building, floor and room IDs from LeggiPosizionePostazione, loads the control and shows
''' the form modally, then returns whether any save succeeded. The control's ValoriModificati and
''' ValoriSalvati events set and clear a dirty flag. Closing, the Avanti/Indietro navigation and the
''' Applica button all read that flag. Saving to XML, mailing through Outlook, printing, the change
''' log and locating the record in the structure tree are handed to the control or to ModuliComuni.
''' </summary>
Public Class FormModificaPostazione351
    ''' <summary>
    ''' Value returned by ShowDialogConDati. OK and Applica set it to True after a successful save
    ''' and nothing resets it, so cancelling after an earlier Applica still returns True.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False
    ''' <summary>
    ''' Guard that lets InizializzaControllo run only once per form instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 0
    ''' <summary>
    ''' Helpers created in InizializzaControllo; every method below assumes ShowDialogConDati has
    ''' already run.
    ''' </summary>
    Private LogiXSP_internal As StoredProcedures.SP
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni
    ''' <summary>
    ''' The organization and postazione IDs come from the caller or from a grid row's Tag. The area,
    ''' site, building, floor and room IDs are passed through LeggiPosizionePostazione and then on
    ''' to CaricaDati. After a failed move, RipristinaSIDDaControllo realigns all seven with the
    ''' control.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private SIDArea_internal As Guid
    Private SIDSito_internal As Guid
    Private SIDBuilding_internal As Guid
    Private SIDPiano_internal As Guid
    Private SIDRoom_internal As Guid
    Private SIDPostazione_internal As Guid
    ''' <summary>
    ''' Caller's grid. Its selected row is the current record, and SelectedRows(0) is read without a
    ''' check, so at least one row must be selected even when no list window is passed.
    ''' </summary>
    Private GrigliaPostazioni_internal As DataGridView
    ''' <summary>
    ''' Nothing when the dialog is opened without a list window. In that case the navigation buttons
    ''' are hidden and no grid row is refreshed after saving.
    ''' </summary>
    Private FinestraElencoPostazioni351_internal As FormElencoPostazioniEreditato351
    ''' <summary>
    ''' Dirty flag: set by the control's ValoriModificati event, cleared on load, on save or after
    ''' the user agrees to discard changes.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    ''' <summary>
    ''' Structure view whose Albero root nodes stand for connections; each node's Tag is read
    ''' late-bound for NomeServer and NomeDataBase.
    ''' </summary>
    Private PuntatoreAsset_internal As Struttura.Asset

    ''' <summary>
    ''' Stores the connection parameters and builds both helpers with the same timeout on the first
    ''' call only; later calls with different values are ignored.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If
    End Sub

    ''' <summary>
    ''' Prepares the form for one record and blocks until it closes. If the record's location cannot
    ''' be read, an error is shown, the form is never displayed, and the current
    ''' ValoreRitorno_internal is returned (False on a fresh instance).
    ''' </summary>
    Friend Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid, ByRef Griglia As DataGridView, ByRef PuntatoreAsset As Struttura.Asset, ByRef FinestraChiamante As FormElencoPostazioniEreditato351) As Boolean
        Dim Messaggio As String = ""

        ' Must come first: the location lookup below uses ModuliComuni_internal, which is only
        ' created here.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDPostazione_internal = SIDPostazione
        GrigliaPostazioni_internal = Griglia
        PuntatoreAsset_internal = PuntatoreAsset
        ' Without a calling list window there is nothing to refresh after a save, so stepping
        ' between records is disabled by hiding both buttons.
        If FinestraChiamante IsNot Nothing Then
            FinestraElencoPostazioni351_internal = FinestraChiamante
        Else
            ButtonIndietro.Visible = False
            ButtonAvanti.Visible = False
        End If
        'Legge la posizione della postazione
        If ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDPostazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, Messaggio) Then
            'Carica parametri nel controllo usercontroll
            OggettoProprietàPostazione351.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal)
            ' Runs even when the buttons are hidden, so the grid must still have a selected row.
            AbilitaDisabilitaBottoniSpostamento()
            ' Cleared after CaricaDati so the form opens clean, whatever the control reported
            ' while it was being filled.
            SwValoriModificati_internal = False
            ' Modal: execution resumes at the Return only after the form closes, so the return
            ' value reflects any OK or Applica pressed meanwhile.
            Me.ShowDialog()
        Else
            ' Load failure: the message comes back from LeggiPosizionePostazione through
            ' Messaggio.
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Every close path goes through here, including the Close calls in the OK and Annulla handlers
    ''' and the window's own close box. With the dirty flag set, answering No cancels the close and
    ''' keeps the form open.
    ''' </summary>
    Private Sub FormModificaPostazione350_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati_internal Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' Assigns tab order in sequence: control 0, Help 1, Salva 2, InviaA 3, Stampa 4, LogModifiche
    ''' 5, Trova 6, Indietro 7, Avanti 8, OK 9, Annulla 10. ButtonApplica is not listed, so it keeps
    ''' whatever TabIndex it already has.
    ''' </summary>
    Private Sub FormProprietàPostazione350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Tabulatore As Integer = 0

        ' Sets the plain title; the Shown handler later replaces it with one that includes the
        ' record's description.
        GlobalizzaControlli()
        'Imposta tabulatore
        OggettoProprietàPostazione351.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonHelp.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonSalva.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonInviaA.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonStampa.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonLogModifiche.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonTrova.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonIndietro.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonAvanti.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonOK.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonAnnulla.TabIndex = Tabulatore
        OggettoProprietàPostazione351.Focus()
    End Sub

    ''' <summary>
    ''' Shown fires after Load, so this title overrides the one set by GlobalizzaControlli, and the
    ''' control's initial focus overrides the Focus call made in Load.
    ''' </summary>
    Private Sub FormSchedaPostazione350_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Text = My.Resources.Proprietà_postazione & " " & OggettoProprietàPostazione351.DescrizionePostazione
        OggettoProprietàPostazione351.SetFocusIniziale()
    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_postazione

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        ButtonApplica.Text = My.Resources.Applica
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim Help As New StoredProcedures.Help35

        ModuliComuni_internal.ShowHelp(Me, Help.HelpFile, &H80000001, Help.TPAssetSchedePostazioneProprietà)
    End Sub


    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click
        ' Uses the control's IDs rather than the form's fields, so it saves whichever record the
        ' control currently shows.
        ModuliComuni_internal.SalvaOggettoPostazioneXML(NomeServer_internal, NomeDataBase_internal, OggettoProprietàPostazione351.SIDOrganizzazione, OggettoProprietàPostazione351.SIDPostazione)
    End Sub

    Private Sub ButtonInviaA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaA.Click
        Dim OutlookMail, Mail As Object
        Dim IDVersione As Short
        Dim NomeTemp As String = ""

        ' Automation of Outlook is refused when running elevated; the user only gets a warning.
        If ModuliComuni_internal.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, vbExclamation, My.Resources.Attenzione)
        Else
            'Salva Asset su file temporaneo
            NomeTemp = ModuliComuni_internal.SalvaOggettoPostazioneXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDPostazione_internal, OggettoProprietàPostazione351.DescrizionePostazione)
            Try
                'Crea oggetto mail
                OutlookMail = CreateObject("Outlook.application")
                'Trova la versione di Outlook
                IDVersione = CShort(Val(OutlookMail.GetNameSpace("MAPI").Application.Version))

                'Creo messaggio
                Mail = OutlookMail.createitem(0)

                'Inserisce l'oggetto della mail
                Mail.Subject = My.Resources.Invio_postazione & ": " & OggettoProprietàPostazione351.DescrizionePostazione

                'Inserisce l'allegato
                Mail.Attachments.Add(NomeTemp, 1)

                'Visualizza messaggio
                Mail.Display

            Catch ex As System.Exception
                MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    Private Sub ButtonStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStampa.Click
        OggettoProprietàPostazione351.StampaSchedaPostazione()
    End Sub

    Private Sub ButtonLogModifiche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogModifiche.Click
        ' Wait cursor only for the duration of the change-log call.
        Me.Cursor = Cursors.WaitCursor
        OggettoProprietàPostazione351.MostraElencoModifiche()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Selects this record in the structure tree, but only if the tree holds a connection to the
    ''' same server and database as this form.
    ''' </summary>
    Private Sub ButtonTrova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTrova.Click
        Dim TabNodo As TreeNode
        Dim Trovato As Boolean = False

        'cerca tra tutte le connessioni la connessione attuale
        Try
            ' Reading Nodes(0) on an empty tree throws; the Catch turns that into Nothing, meaning
            ' no connection is loaded.
            TabNodo = PuntatoreAsset_internal.Albero.Nodes(0)
        Catch ex As Exception
            TabNodo = Nothing
        End Try
        ' Makes the structure pane visible if its toolbar button is unchecked, before focusing it.
        If Not FinestraMDIMain_global.ToolStripButtonStruttura.Checked Then FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        PuntatoreAsset_internal.Focus()
        If TabNodo Is Nothing Then
            'non presente nessuna connessione
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            For Each TabNodo In PuntatoreAsset_internal.Albero.Nodes
                ' The match ignores case, and the loop does not stop early: any matching root node
                ' sets Trovato.
                If UCase(TabNodo.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(TabNodo.Tag.NomeDataBase) = UCase(NomeDataBase_internal) Then
                    Trovato = True
                End If
            Next TabNodo
            If Trovato Then
                With OggettoProprietàPostazione351
                    ' IDs come from the control, which holds the record currently displayed.
                    PuntatoreAsset_internal.MostraPostazione(NomeServer_internal, NomeDataBase_internal, .SIDOrganizzazione, .SIDArea, .SIDSito, .SIDBuilding, .SIDPiano, .SIDRoom, .SIDPostazione)
                End With
            Else
                MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Moves to the next grid row and reloads the control. For example, with 5 rows and row 3
    ''' selected, row 4 is loaded; with row 4 selected, nothing moves and only the buttons are
    ''' refreshed.
    ''' </summary>
    Private Sub ButtonAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click
        'scorre in avanti nell'elenco delle postazioni
        Dim Riga As Integer
        Dim ContinuaSpostamento As Boolean
        Dim Messaggio As String = ""

        Riga = GrigliaPostazioni_internal.SelectedRows(0).Index
        If Riga < GrigliaPostazioni_internal.Rows.Count - 1 Then
            ' Unsaved edits require confirmation. On Yes the dirty flag and Applica are cleared
            ' before the new record is loaded.
            If SwValoriModificati_internal Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ContinuaSpostamento = True
                    SwValoriModificati_internal = False
                    ButtonApplica.Enabled = False
                Else
                    ContinuaSpostamento = False
                End If
            Else
                ContinuaSpostamento = True
            End If
            If ContinuaSpostamento Then
                GrigliaPostazioni_internal.Rows(Riga + 1).Selected = True
                GrigliaPostazioni_internal.Rows(Riga).Selected = False

                ' The row's Tag must hold a PuntatoreOggettoPostazione; CType throws for any other
                ' object.
                With CType(GrigliaPostazioni_internal.Rows(Riga + 1).Tag, StoredProcedures.PuntatoreOggettoPostazione)
                    SIDOrganizzazione_internal = .SIDOrganizzazione
                    SIDPostazione_internal = .SIDPostazione
                End With
                'Legge la posizione della postazione
                If ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDPostazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, Messaggio) Then
                    'Carica parametri nel controllo usercontroll
                    OggettoProprietàPostazione351.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal)
                    ' Loading a record counts as a clean state, so Applica stays disabled until
                    ' the user edits again.
                    SwValoriModificati_internal = False
                    ButtonApplica.Enabled = False
                    Me.Text = My.Resources.Proprietà_postazione & " " & OggettoProprietàPostazione351.DescrizionePostazione
                Else
                    ' Load failed: the control still shows the previous record, so the grid
                    ' selection and the stored IDs are put back to match it before reporting the
                    ' error.
                    GrigliaPostazioni_internal.Rows(Riga).Selected = True
                    GrigliaPostazioni_internal.Rows(Riga + 1).Selected = False
                    RipristinaSIDDaControllo()
                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
        End If
        ' Runs on every path, including no move or a cancelled move, so the button states always
        ' follow the selected row.
        AbilitaDisabilitaBottoniSpostamento()
    End Sub

    ''' <summary>
    ''' Mirror of ButtonAvanti_Click, moving one row up. For example, with row 2 selected, row 1 is
    ''' loaded; with row 0 selected, nothing moves.
    ''' </summary>
    Private Sub ButtonIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click
        'scorre indietro nell'elenco delle postazioni
        Dim Riga As Integer
        Dim ContinuaSpostamento As Boolean
        Dim Messaggio As String = ""

        Riga = GrigliaPostazioni_internal.SelectedRows(0).Index
        If Riga > 0 Then
            If SwValoriModificati_internal Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ContinuaSpostamento = True
                    SwValoriModificati_internal = False
                    ButtonApplica.Enabled = False
                Else
                    ContinuaSpostamento = False
                End If
            Else
                ContinuaSpostamento = True
            End If
            If ContinuaSpostamento Then
                GrigliaPostazioni_internal.Rows(Riga - 1).Selected = True
                GrigliaPostazioni_internal.Rows(Riga).Selected = False

                With CType(GrigliaPostazioni_internal.Rows(Riga - 1).Tag, StoredProcedures.PuntatoreOggettoPostazione)
                    SIDOrganizzazione_internal = .SIDOrganizzazione
                    SIDPostazione_internal = .SIDPostazione
                End With

                'Legge la posizione della postazione
                If ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDPostazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, Messaggio) Then
                    'Carica parametri nel controllo usercontroll
                    OggettoProprietàPostazione351.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal)
                    SwValoriModificati_internal = False
                    ButtonApplica.Enabled = False
                    Me.Text = My.Resources.Proprietà_postazione & " " & OggettoProprietàPostazione351.DescrizionePostazione
                Else
                    ' Failed load: the previous row and the control's IDs are restored, as in
                    ' ButtonAvanti_Click.
                    GrigliaPostazioni_internal.Rows(Riga).Selected = True
                    GrigliaPostazioni_internal.Rows(Riga - 1).Selected = False
                    RipristinaSIDDaControllo()
                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
        End If
        AbilitaDisabilitaBottoniSpostamento()
    End Sub

    ' Riallinea i SID della maschera a quelli della postazione caricata nel controllo
    Private Sub RipristinaSIDDaControllo()
        ' All seven IDs are copied back, not just the two taken from the grid Tag, because every
        ' one of them was passed to the failed LeggiPosizionePostazione call.
        With OggettoProprietàPostazione351
            SIDOrganizzazione_internal = .SIDOrganizzazione
            SIDArea_internal = .SIDArea
            SIDSito_internal = .SIDSito
            SIDBuilding_internal = .SIDBuilding
            SIDPiano_internal = .SIDPiano
            SIDRoom_internal = .SIDRoom
            SIDPostazione_internal = .SIDPostazione
        End With
    End Sub

    Private Sub DisabilitaBottoniSpostamento()
        ButtonAvanti.Enabled = False
        ButtonIndietro.Enabled = False
    End Sub

    ''' <summary>
    ''' Enables each arrow only if a row exists in that direction. With a single row, Riga is 0 and
    ''' Count - 1 is 0, so both buttons end up disabled.
    ''' </summary>
    Private Sub AbilitaDisabilitaBottoniSpostamento()
        Dim Riga As Integer

        Riga = GrigliaPostazioni_internal.SelectedRows(0).Index
        If Riga <= 0 Then
            ButtonIndietro.Enabled = False
        Else
            ButtonIndietro.Enabled = True
        End If
        If Riga >= GrigliaPostazioni_internal.Rows.Count - 1 Then
            ButtonAvanti.Enabled = False
        Else
            ButtonAvanti.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The dialog closes only if the control's save succeeds; on failure the form stays open with
    ''' the edits intact.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        'salva il record
        If OggettoProprietàPostazione351.SPPostazioneCreaOModifica Then
            ValoreRitorno_internal = True
            ' Refreshes the list window's row at the current selection, which after navigation is
            ' the row of the record just saved.
            If FinestraElencoPostazioni351_internal IsNot Nothing Then
                'Aggiorna griglia
                FinestraElencoPostazioni351_internal.LeggiRigaTabellaPostazioni(GrigliaPostazioni_internal.SelectedRows(0).Index)
            End If
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same save as OK but keeps the form open. Applica stays disabled until the control raises
    ''' ValoriModificati again.
    ''' </summary>
    Private Sub ButtonApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click
        'salva il record ma rimane sulla finestra
        If OggettoProprietàPostazione351.SPPostazioneCreaOModifica Then
            ValoreRitorno_internal = True
            ButtonApplica.Enabled = False
            If FinestraElencoPostazioni351_internal IsNot Nothing Then
                'Aggiorna griglia
                FinestraElencoPostazioni351_internal.LeggiRigaTabellaPostazioni(GrigliaPostazioni_internal.SelectedRows(0).Index)
            End If
        End If
    End Sub

    Private Sub OggettoProprietàPostazione351_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OggettoProprietàPostazione351.Load

    End Sub

    ''' <summary>
    ''' Raised by the control to show another postazione in the structure tree. The connection check
    ''' is the same as in ButtonTrova_Click. The location IDs go into locals, so the form's own IDs
    ''' for the displayed record are left untouched.
    ''' </summary>
    Private Sub OggettoProprietàPostazione351_RichiestaModificaPuntatorePostazione(ByVal SIDPostazione As Guid) Handles OggettoProprietàPostazione351.RichiestaModificaPuntatorePostazione
        Dim TabNodo As TreeNode
        Dim Trovato As Boolean = False
        Dim SIDArea As Guid
        Dim SIDSito As Guid
        Dim SIDBuilding As Guid
        Dim SIDPiano As Guid
        Dim SIDRoom As Guid
        Dim Messaggio As String = ""

        'cerca tra tutte le connessioni la connessione attuale
        Try
            TabNodo = PuntatoreAsset_internal.Albero.Nodes(0)
        Catch ex As Exception
            TabNodo = Nothing
        End Try
        If Not FinestraMDIMain_global.ToolStripButtonStruttura.Checked Then FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        PuntatoreAsset_internal.Focus()
        If TabNodo Is Nothing Then
            'non presente nessuna connessione
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            For Each TabNodo In PuntatoreAsset_internal.Albero.Nodes
                If UCase(TabNodo.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(TabNodo.Tag.NomeDataBase) = UCase(NomeDataBase_internal) Then
                    Trovato = True
                End If
            Next TabNodo
            If Trovato Then
                'Legge la posizione della postazione
                If ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDPostazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, Messaggio) Then
                    PuntatoreAsset_internal.MostraPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)
                Else
                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub

    ''' <summary>
    ''' After the control reports a save, the form is clean again and the title is rebuilt, since
    ''' the description may have changed.
    ''' </summary>
    Private Sub OggettoProprietàPostazione351_ValoriSalvati() Handles OggettoProprietàPostazione351.ValoriSalvati
        SwValoriModificati_internal = False
        ButtonApplica.Enabled = False
        Me.Text = My.Resources.Proprietà_postazione & " " & OggettoProprietàPostazione351.DescrizionePostazione
    End Sub

    ''' <summary>
    ''' Any edit in the control marks the form dirty. That enables Applica and makes closing or
    ''' navigating ask for confirmation.
    ''' </summary>
    Private Sub OggettoProprietàPostazione351_ValoriModificati() Handles OggettoProprietàPostazione351.ValoriModificati
        SwValoriModificati_internal = True
        ButtonApplica.Enabled = True
    End Sub
End Class

' Implements the station list's context-menu actions: deleting a saved layout from the registry,
' opening a station's detail dialog, locating it in the structure tree, opening new list windows
' filtered to chosen stations, saving or mailing a station or the current query as XML, and bulk
' transfer or exit moves. Most handlers act on the rows selected in GrigliaDatiVB, whose Tag holds
' a PuntatoreOggettoPostazione with the organisation and station SIDs. New list windows are made
' MDI children of FinestraMDIMain_global, shown with a generated WHERE clause and then loaded
' asynchronously. The bulk handlers gather the selection into a list, run a modal log dialog, then
' re-read every selected row.
Imports System.CodeDom
Imports Microsoft.Win32.Registry
Imports System.Windows.Forms.ComboBox
Imports LanleRix.Struttura
Imports System.ServiceProcess
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports LanleRix.ImageControls.PannelloRaffreddamento
Imports LanleRix.StoredProcedures

Partial Public Class FormElencoPostazioniEreditato350
    Inherits FormElencoPostazioniEreditatoGenerico
    ''' <summary>
    ''' Not bound with Handles, so it must be wired to each layout menu item at runtime; the clicked
    ''' item's Text, read late-bound, is the registry subkey name of the layout.
    ''' </summary>
    Public Sub MenuLayoutElimina_Click(sender As Object, e As EventArgs)
        Dim TitoloLayout As String = sender.text
        Dim Errore As Boolean = False

        Dim Risposta As MsgBoxResult
        Dim registro As Microsoft.Win32.RegistryKey
        Dim eccezione As Exception

        ' Nothing is touched unless the user answers Yes.
        Risposta = MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        If Risposta = MsgBoxResult.Yes Then
            ' Opened writable because deleting a subtree needs write access; it returns Nothing
            ' when the Layouts key does not exist.
            registro = CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaPostazioni\Layouts", True)
            If registro IsNot Nothing Then
                Try
                    ' Removes the layout key together with all its subkeys.
                    registro.DeleteSubKeyTree(TitoloLayout)
                Catch eccezione
                    ' The flag suppresses the success message and the submenu reload after a
                    ' failed delete.
                    Errore = True
                    MsgBox(eccezione.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                ' Closed after the Try so the handle is released whether or not the delete failed.
                registro.Close()
            End If
            ' Errore stays False when the Layouts key was missing, so in that case the success
            ' message is still shown and the submenu is still reloaded.
            If Errore = False Then
                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                CaricaSottomenuLayouts()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Expects at least one selected row; with several selected, only the first in SelectedRows
    ''' order is opened.
    ''' </summary>
    Private Sub MenuStripPostazioniProprietà_Click(sender As Object, e As EventArgs) Handles MenuStripPostazioniProprietà.Click
        Dim PuntatoreP As PuntatoreOggettoPostazione
        PuntatoreP = GrigliaDatiVB.SelectedRows(0).Tag
        MostraOggettoPostazione(PuntatoreP)
    End Sub

    ''' <summary>
    ''' Uses the main window's wait cursor while the modal edit dialog is open; it is reset to the
    ''' default only after ShowDialogConDati returns. The grid and this form are passed in as well
    ''' as the connection details and both SIDs.
    ''' </summary>
    Private Sub MostraOggettoPostazione(ByVal PuntatorePostazione As PuntatoreOggettoPostazione)
        FinestraMDIMain_global.Cursor = Cursors.WaitCursor
        Dim FormModificaPostazioneX As New FormModificaPostazione350
        FormModificaPostazioneX.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, h, PuntatorePostazione.SIDOrganizzazione, PuntatorePostazione.SIDPostazione, GrigliaDatiVB, FinestraMDIMain_global.Asset1, Me)
        FinestraMDIMain_global.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Brings the selected station into view in the structure tree, after checking that the tree
    ''' has a root node for this window's server and database.
    ''' </summary>
    Private Sub MenuStripPostazioniTrova_Click(sender As Object, e As EventArgs) Handles MenuStripPostazioniTrova.Click
        Dim NodoCorrente As TreeNode
        Dim TrovatoServer As Boolean = False

        Dim tmpSIDOrganizzazione As Guid = GUID_NULLO
        Dim tmpSIDAzienda As Guid = GUID_NULLO
        Dim tmpSIDDipendente As Guid = GUID_NULLO
        Dim tmpSIDPostazione As Guid = GUID_NULLO
        Dim tmpSIDPuntoRete As Guid = GUID_NULLO
        Dim tmpMessaggio As String = ""

        Dim PuntatorePostazione As PuntatoreOggettoPostazione

        ' Read before any check, so a row must already be selected.
        PuntatorePostazione = GrigliaDatiVB.SelectedRows(0).Tag

        ' An empty tree makes Nodes(0) throw; the catch turns that into Nothing, which becomes the
        ' "no connection" message below.
        Try
            NodoCorrente = PuntatoreAsset_internal.Albero.Nodes(0)
        Catch t As Exception
            NodoCorrente = Nothing
        End Try
        ' Shows the structure pane if its toolbar button is off, so the tree that is searched can
        ' be seen.
        If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If
        With PuntatoreAsset_internal
            .Focus()
            If NodoCorrente Is Nothing Then
                MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
                ' Reuses NodoCorrente as the loop variable. Only root nodes are compared, one per
                ' connection; server and database names are matched ignoring case, so "srv1"/"db"
                ' matches "SRV1"/"DB". Every node's Tag must expose NomeServer and NomeDatabase,
                ' because they are read late-bound.
                For Each NodoCorrente In PuntatoreAsset_internal.Albero.Nodes
                    If UCase(NodoCorrente.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(NodoCorrente.Tag.NomeDatabase) = UCase(NomeDataBase_internal) Then
                        TrovatoServer = True
                    End If
                Next NodoCorrente
                If TrovatoServer = True Then
                    MdiParent.Cursor = Cursors.WaitCursor
                    ' On True, the five temporary SIDs passed here are handed to MostraPostazione
                    ' to select the node; on False tmpMessaggio is shown. The MDI parent's wait
                    ' cursor is reset in both cases.
                    If ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, h, PuntatorePostazione.SIDOrganizzazione, PuntatorePostazione.SIDPostazione, tmpSIDOrganizzazione, tmpSIDAzienda, tmpSIDDipendente, tmpSIDPostazione, tmpSIDPuntoRete, tmpMessaggio) = True Then
                        PuntatoreAsset_internal.MostraPostazione(NomeServer_internal, NomeDataBase_internal, PuntatorePostazione.SIDOrganizzazione, tmpSIDOrganizzazione, tmpSIDAzienda, tmpSIDDipendente, tmpSIDPostazione, tmpSIDPuntoRete, PuntatorePostazione.SIDPostazione)
                    Else
                        MsgBox(tmpMessaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    MdiParent.Cursor = Cursors.Default
                Else
                    MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens a new list window that shows only the selected stations, reusing this window's FROM
    ''' and JOIN strings with a fresh WHERE clause.
    ''' </summary>
    Private Sub MenuStripPostazioniEstrai_Click(sender As Object, e As EventArgs) Handles MenuStripPostazioniEstrai.Click
        Dim Numerator As Integer
        Dim MountSelectWhere As String = ""
        Dim FormElencoPostazioniX As New FormElencoPostazioniEreditato350
        Dim PuntatoreP As PuntatoreOggettoPostazione
        Dim CountGrigliaDati As Integer

        FormElencoPostazioniX.MdiParent = FinestraMDIMain_global

        CountGrigliaDati = GrigliaDatiVB.SelectedRows.Count

        ' With no selection the new form has already been created and made an MDI child, but it is
        ' never shown.
        If CountGrigliaDati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf CountGrigliaDati = 1 Then
            PuntatoreP = GrigliaDatiVB.SelectedRows(0).Tag

            ' A single row gives one bracketed pair: " where (Postazioni.SIDOrganizzazione = 'a'
            ' and Postazioni.SIDPostazione = 'b')".
            MountSelectWhere = " where (Postazioni.SIDOrganizzazione = " & "'" & PuntatoreP.SIDOrganizzazione.ToString & "'"
            MountSelectWhere = MountSelectWhere & "         and Postazioni.SIDPostazione = " & "'" & PuntatoreP.SIDPostazione.ToString & "')"
        Else
            ' This value is overwritten on the loop's first pass.
            PuntatoreP = GrigliaDatiVB.SelectedRows(0).Tag

            ' Each row adds one bracketed organisation-plus-station pair, joined by OR. Rows with
            ' SIDs (o1,p1) and (o2,p2) give " where (…= 'o1' and …= 'p1') or (…= 'o2' and …=
            ' 'p2')", so the new list holds exactly those stations.
            For Numerator = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                PuntatoreP = GrigliaDatiVB.SelectedRows(Numerator).Tag
                If Numerator = 0 Then
                    MountSelectWhere = " where (Postazioni.SIDOrganizzazione = " & "'" & PuntatoreP.SIDOrganizzazione.ToString & "'"
                    MountSelectWhere = MountSelectWhere & "         and Postazioni.SIDPostazione = " & "'" & PuntatoreP.SIDPostazione.ToString & "')"
                Else
                    MountSelectWhere = MountSelectWhere & " or (Postazioni.SIDOrganizzazione = " & "'" & PuntatoreP.SIDOrganizzazione.ToString & "'"
                    MountSelectWhere = MountSelectWhere & "       and Postazioni.SIDPostazione = " & "'" & PuntatoreP.SIDPostazione.ToString & "')"
                End If
            Next Numerator
        End If

        ' Loading starts only when ShowNoDialogConDati returns True; DoEvents lets the new window
        ' paint before CaricaTabellaPostazioniAsincrona begins.
        If FormElencoPostazioniX.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ChiaviRegistro_public.ConnectionTimeOut, False, StringaFromSQL_internal, StringaJoinSQL_internal, MountSelectWhere, ProgressBarCaricamentoDati_internal, My.Resources.Elenco_postazioni & " (" & My.Resources.Selezione.ToLower() & ")", PuntatoreAsset_internal, False) = True Then
            Application.DoEvents()
            FormElencoPostazioniX.CaricaTabellaPostazioniAsincrona()
            FormElencoPostazioniX.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Not bound with Handles, so it is wired at runtime; the clicked item's Tag must hold the
    ''' window handle of the MDI child to merge with. The result is a new window listing every row
    ''' of both grids, selected or not.
    ''' </summary>
    Private Sub MenuUnisciCon_Click(sender As Object, e As EventArgs)
        Dim PuntatoreP As PuntatoreOggettoPostazione
        Dim Numerator As Integer
        Dim MountSelectWhere As String = ""
        Dim FormElencoPostazioniX As New FormElencoPostazioniEreditato350

        FormElencoPostazioniX.MdiParent = FinestraMDIMain_global

        ' Walks all rows of this grid, not just the selected ones, building OR-joined pairs as in
        ' the Extract handler.
        For Numerator = 0 To GrigliaDatiVB.Rows.Count - 1
            PuntatoreP = GrigliaDatiVB.Rows(Numerator).Tag
            If Numerator = 0 Then
                MountSelectWhere = " where (Postazioni.SIDOrganizzazione = " & "'" & PuntatoreP.SIDOrganizzazione.ToString & "'"
                MountSelectWhere = MountSelectWhere & "         and Postazioni.SIDPostazione = " & "'" & PuntatoreP.SIDPostazione.ToString & "')"
            Else
                MountSelectWhere = MountSelectWhere & " or (Postazioni.SIDOrganizzazione = " & "'" & PuntatoreP.SIDOrganizzazione.ToString & "'"
                MountSelectWhere = MountSelectWhere & "       and Postazioni.SIDPostazione = " & "'" & PuntatoreP.SIDPostazione.ToString & "')"
            End If
        Next Numerator
        '//Integrazione
        For Each FormMDIChildX As FormMDIChildGenerico In FinestraMDIMain_global.MdiChildren
            ' Finds the other window by comparing its Handle with the handle stored in the menu
            ' item's Tag.
            If FormMDIChildX.Handle = sender.tag Then
                For Numerator = 0 To FormMDIChildX.GrigliaDatiVB.Rows.Count - 1
                    PuntatoreP = FormMDIChildX.GrigliaDatiVB.Rows(Numerator).Tag
                    ' When this grid had no rows the first pair from the other grid must start the
                    ' clause with "where" instead of "or"; the closing station test is shared by
                    ' both branches. A station present in both grids simply repeats a pair, which
                    ' does not change the OR result.
                    If MountSelectWhere = "" Then
                        MountSelectWhere = " where (Postazioni.SIDOrganizzazione = " & "'" & PuntatoreP.SIDOrganizzazione.ToString & "'"
                    Else
                        MountSelectWhere = MountSelectWhere & " or (Postazioni.SIDOrganizzazione = " & "'" & PuntatoreP.SIDOrganizzazione.ToString & "'"
                    End If
                    MountSelectWhere = MountSelectWhere & "       and Postazioni.SIDPostazione = " & "'" & PuntatoreP.SIDPostazione.ToString & "')"
                Next Numerator
            End If
        Next
        '//Integrazione
        If MountSelectWhere = "" Then
            ' With both grids empty, "1 = 0" matches no rows, so the merged window opens empty
            ' instead of listing everything.
            MountSelectWhere = " where 1 = 0"
        End If
        If FormElencoPostazioniX.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ChiaviRegistro_public.ConnectionTimeOut, False, StringaFromSQL_internal, StringaJoinSQL_internal, MountSelectWhere, ProgressBarCaricamentoDati_internal, My.Resources.Elenco_postazioni & " (" & My.Resources.Unione.ToLower() & ")", PuntatoreAsset_internal, False) = True Then
            Application.DoEvents()
            FormElencoPostazioniX.CaricaTabellaPostazioniAsincrona()
            FormElencoPostazioniX.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Returns the Tags of the selected rows in SelectedRows order; the list is empty, not Nothing,
    ''' when nothing is selected.
    ''' </summary>
    Public ReadOnly Property ListaOggetti() As List(Of PuntatoreOggettoPostazione)
        Get
            Dim Numeratore, CountGrigliaDati As Integer
            Dim OggettoPostazione As PuntatoreOggettoPostazione
            Dim LA As New List(Of PuntatoreOggettoPostazione)

            CountGrigliaDati = GrigliaDatiVB.SelectedRows.Count
            For Numeratore = 0 To CountGrigliaDati - 1
                OggettoPostazione = GrigliaDatiVB.SelectedRows(Numeratore).Tag
                LA.Add(OggettoPostazione)
            Next Numeratore
            Return LA
        End Get
    End Property

    ''' <summary>
    ''' Exports only the first selected station; expects a selection.
    ''' </summary>
    Private Sub MenuStripPostazioniSalvaPostazione_Click(sender As Object, e As EventArgs) Handles MenuStripPostazioniEsportaPostazioneSalva.Click
        Dim PuntatoreP As PuntatoreOggettoPostazione
        PuntatoreP = GrigliaDatiVB.SelectedRows(0).Tag
        ModuliComuni_internal.SalvaOggettoPostazioneXML(NomeServer_internal, NomeDataBase_internal, PuntatoreP.SIDOrganizzazione, PuntatoreP.SIDPostazione)
    End Sub

    ''' <summary>
    ''' Writes the first selected station to an XML file and opens an Outlook mail with that file
    ''' attached, for the user to finish and send.
    ''' </summary>
    Private Sub MenuStripPostazioneInviaPostazioneA_Click(sender As Object, e As EventArgs) Handles MenuStripPostazioniEsportaPostazioneInviaA.Click
        Dim PuntatoreP As PuntatoreOggettoPostazione
        Dim OutlookX, AttachmentX As Object
        Dim NomeFileXML As String = ""
        Dim TitoloFinestraX As String = ""

        ' Checked first, so under elevated rights nothing is exported and Outlook is not started.
        If ModuliComuni_internal.IsAdministrator = True Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        PuntatoreP = GrigliaDatiVB.SelectedRows(0).Tag
        ' Returns the path of the written file and supplies, through TitoloFinestraX, the text
        ' used as the mail subject.
        NomeFileXML = ModuliComuni_internal.SalvaOggettoPostazioneXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, PuntatoreP.SIDOrganizzazione, PuntatoreP.SIDPostazione, TitoloFinestraX)
        Try
            ' Outlook is driven late-bound through COM; if it is missing or refuses automation,
            ' the exception is caught below and its message shown.
            OutlookX = CreateObject("Outlook.application")
            Dim VersioneOutlook As Short
            VersioneOutlook = CShort(Val(OutlookX.GetNameSpace("MAPI").Application.Version))
            ' 0 is Outlook's mail item type; attachment type 1 attaches a copy of the file, and
            ' Display opens the draft without sending it.
            AttachmentX = OutlookX.createitem(0)
            AttachmentX.Subject = My.Resources.Postazione & ": " & TitoloFinestraX
            AttachmentX.Attachments.Add(NomeFileXML, 1)
            AttachmentX.Display()
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' LeggiRigaTabellaPostazioni runs on the first selected row before the query strings and
    ''' window title are passed to the save dialog. The empty strings, False flags and null GUIDs
    ''' fill parameters this export does not use.
    ''' </summary>
    Private Sub MenuStripPostazioniSalvaQuery_Click(sender As Object, e As EventArgs) Handles MenuStripPostazioniEsportaQuerySalva.Click
        LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(0).Index)
        ModuliComuni_internal.SalvaQueryXMLConDialog350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_POSTAZIONI, SwSelectWithDistinct_internal, StringaFromSQL_internal, StringaJoinSQL_internal, StringaWhereSQL_internal, "", "", "", "", "", "", "", "", "", False, False, GUID_NULLO, GUID_NULLO, TitoloFinestra_internal, TitoloFinestra_internal)
    End Sub

    ''' <summary>
    ''' Same flow as mailing a station, but the attachment is the current query and count SQL saved
    ''' as XML; it also refuses to run under elevated rights.
    ''' </summary>
    Private Sub MenuStripPostazioneInviaQueryA_Click(sender As Object, e As EventArgs) Handles MenuStripPostazioniEsportaQueryInviaA.Click
        Dim OutlookX, AttachmentX As Object
        Dim NomeFileXML As String = ""

        If ModuliComuni_internal.IsAdministrator = True Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        ' Reads the first selected row before the query file is generated, so at least one row
        ' must be selected.
        LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(0).Index)
        NomeFileXML = ModuliComuni_internal.SalvaQueryXMLPerAllegatoMail300(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_POSTAZIONI, StringaQuerySQL_internal, StringaCountSQL_internal, "", False, False, GUID_NULLO, GUID_NULLO, TitoloFinestra_internal, TitoloFinestra_internal)
        Try
            OutlookX = CreateObject("Outlook.application")
            Dim VersioneOutlook As Short
            VersioneOutlook = CShort(Val(OutlookX.GetNameSpace("MAPI").Application.Version))
            AttachmentX = OutlookX.createitem(0)
            AttachmentX.Subject = My.Resources.Invio_query & ": " & TitoloFinestra_internal
            AttachmentX.Attachments.Add(NomeFileXML, 1)
            AttachmentX.Display()
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected stations through the multiple-processing log dialog in transfer mode,
    ''' then re-reads each selected row so the grid shows the result.
    ''' </summary>
    Private Sub MenuStripPostazioniTrasferisci_Click(sender As Object, e As EventArgs) Handles MenuStripPostazioniTrasferisci.Click
        Dim respX As DialogResult
        Dim PuntatoreP As PuntatoreOggettoPostazione
        Dim FormElaborazioneLogX As New FormPostazioniElaborazioneMultiplaLog350
        Dim Numerator, CountGrigliaDati As Integer
        ' Keyed by the station SID as text, so the dialog gets the stations ordered by that text.
        ' A station selected twice would make Add throw on the duplicate key.
        Dim SLPostazioni As New SortedList(Of String, PuntatoreOggettoPostazione)

        CountGrigliaDati = GrigliaDatiVB.SelectedRows.Count
        SLPostazioni.Clear()
        For Numerator = 0 To CountGrigliaDati - 1
            PuntatoreP = GrigliaDatiVB.SelectedRows(Numerator).Tag
            SLPostazioni.Add(PuntatoreP.SIDPostazione.ToString, PuntatoreP)
        Next Numerator
        ' The list is built before this check; with nothing selected it stays empty and the method
        ' exits after the message.
        If CountGrigliaDati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf CountGrigliaDati = 1 Then
            ' One row and several rows differ only in the wording of the confirmation.
            respX = MsgBox(My.Resources.La_postazione_selezionata_sarà_trasferita & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
        Else
            respX = MsgBox(My.Resources.Tutte_le_postazioni_selezionate_saranno_trasferite & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
        End If
        ' MsgBox returns a MsgBoxResult; its Yes has the same value as DialogResult.Yes, so the
        ' comparison holds.
        If respX = DialogResult.Yes Then
            FormElaborazioneLogX.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, h, TipoLogElaborazioneMultiplaPostazioni.LOG_TRASFERIMENTO, SLPostazioni)
            ' Runs after the modal dialog closes, refreshing every row that is still selected.
            For Numerator = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(Numerator).Index)
            Next Numerator
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Transfer, but the log dialog runs in LOG_SCARICO mode, which the prompts
    ''' describe as moving the stations to the exit position.
    ''' </summary>
    Private Sub MenuStripPostazioniUscita_Click(sender As Object, e As EventArgs) Handles MenuStripPostazioniUscita.Click
        Dim respX As DialogResult
        Dim PuntatoreP As PuntatoreOggettoPostazione
        Dim FormElaborazioneLogX As New FormPostazioniElaborazioneMultiplaLog350
        Dim Numerator, CountGrigliaDati As Integer
        Dim SLPostazioni As New SortedList(Of String, PuntatoreOggettoPostazione)

        ' SIDs are collected as text keys before the count is checked; a duplicate SID would make
        ' Add throw.
        CountGrigliaDati = GrigliaDatiVB.SelectedRows.Count
        SLPostazioni.Clear()
        For Numerator = 0 To CountGrigliaDati - 1
            PuntatoreP = GrigliaDatiVB.SelectedRows(Numerator).Tag
            SLPostazioni.Add(PuntatoreP.SIDPostazione.ToString, PuntatoreP)
        Next Numerator
        If CountGrigliaDati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf CountGrigliaDati = 1 Then
            respX = MsgBox(My.Resources.La_postazione_selezionata_sarà_spostata_nella_posizione_di_uscita & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
        Else
            respX = MsgBox(My.Resources.Tutte_le_postazioni_selezionate_saranno_spostate_nella_posizione_di_uscita & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
        End If
        If respX = DialogResult.Yes Then
            ' Blocks until the log dialog closes; each selected row is then read again from its
            ' grid index.
            FormElaborazioneLogX.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, h, TipoLogElaborazioneMultiplaPostazioni.LOG_SCARICO, SLPostazioni)
            For Numerator = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(Numerator).Index)
            Next Numerator
        End If
    End Sub

#Region "Proprietà runtime"

#End Region

End Class

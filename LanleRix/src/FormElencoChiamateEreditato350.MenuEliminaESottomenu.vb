' Deletes the tickets selected in the grid and fills the context-menu submenus each time that menu
' opens. The delete handler builds a sorted table of the selected ticket pointers and asks for
' confirmation. It also asks whether to suppress notification messages, passes the table to a
' modal processing form, then reloads the list asynchronously. The opening handler refreshes the
' extract label and rebuilds two things: the merge-with submenu, from matching MDI child windows,
' and the apply and delete layout submenus, from registry subkeys under the current user. Deleting
' a layout removes its registry subtree and rebuilds the layout submenus.
Imports LanleRix.Moduli.Utilita
Imports Microsoft
Imports System.ComponentModel

Partial Public Class FormElencoChiamateEreditato350
    Inherits FormElencoChiamateEreditatoGenerico


    '
    ' Gestione dell'elimina dal menu contestuale e menu principale
    '
    Private Sub MenuStripChiamateElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateElimina.Click

        Dim PuntChiamata As LanleRix.StoredProcedures.PuntatoreOggettoTicket
        Dim FormTicketEsegui350 As FormTicketElaborazioneMultiplaLog350
        Dim FormTicketWorkinfoInserimento As FormInserimentoWorkinfo350
        Dim Risposta As DialogResult
        Dim NumChiamateSelezionate As Integer
        Dim NumChiamata As Integer
        Dim ChiaveChiamata As String
        ' The table is keyed by a readable ticket identifier, so the processing form receives the
        ' tickets ordered by that key rather than by the order in which rows were selected.
        Dim TabellaChiamateSelezionate As New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoTicket)


        ' The count is read once, and both the loop and the later confirmation branches rely on
        ' it.
        NumChiamateSelezionate = GrigliaDatiVB.SelectedRows.Count

        ' Carica tabella Ticket selezionati
        TabellaChiamateSelezionate.Clear()

        ' With no selection the loop body never runs, and the check below ends the handler before
        ' any prompt is shown.
        For NumChiamata = 0 To NumChiamateSelezionate - 1
            ' Each selected row must carry a ticket pointer in its Tag, because the key fields
            ' below are read from it.
            PuntChiamata = CType(GrigliaDatiVB.SelectedRows.Item(NumChiamata).Tag, LanleRix.StoredProcedures.PuntatoreOggettoTicket)

            ' Calcolo chiave
            ChiaveChiamata = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntChiamata.SIDOrganizzazione, PuntChiamata.SIDTipoChiamata)
            ChiaveChiamata = ChiaveChiamata & "-" & PuntChiamata.AnnoRiferimento
            ChiaveChiamata = ChiaveChiamata & "-" & PuntChiamata.NumeroChiamata
            ' The key is the type code, year and number joined by hyphens, so code ABC with number
            ' 42 gives ABC-<year>-42. SortedList.Add throws if two selected rows produce the same
            ' key.
            TabellaChiamateSelezionate.Add(ChiaveChiamata, PuntChiamata)
        Next

        If (NumChiamateSelezionate = 0) Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return
        End If


        ' The singular or plural wording follows the selection count, and both messages append the
        ' irreversibility warning and the confirmation request.
        If (NumChiamateSelezionate = 1) Then
            Risposta = MsgBox(My.Resources.Il_ticket_selezionato_sarà_eliminato + ". " + My.Resources.L_eliminazione_di_un_ticket_di_supporto_è_un_azione_irreversibile + ". " + My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        Else
            Risposta = MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_eliminati + ". " + My.Resources.L_eliminazione_di_un_ticket_di_supporto_è_un_azione_irreversibile + ". " + My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        End If

        ' Only Yes proceeds, and any other answer leaves the tickets and the grid untouched.
        If (Risposta = DialogResult.Yes) Then
            FormTicketEsegui350 = New FormTicketElaborazioneMultiplaLog350
            ' Risposta is reused for the second question, and this answer only chooses between the
            ' two log modes passed below.
            Risposta = MsgBox(My.Resources.Vuoi_disabilitare_l_invio_dei_messaggi + " " + My.Resources.La_cancellazione_dei_ticket_può_generare_un_numero_elevato_di_messaggi_di_avviso, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
            If (Risposta = DialogResult.Yes) Then
                ' ShowDialogConDati is modal, so Dispose and the reload run only after the
                ' processing form closes.
                FormTicketEsegui350.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaTicket.LOG_ELIMINAZIONE_SENZA_MESSAGGI, TabellaChiamateSelezionate)
            Else
                FormTicketEsegui350.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaTicket.LOG_ELIMINAZIONE_CON_MESSAGGI, TabellaChiamateSelezionate)
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is released
            ' explicitly here.
            FormTicketEsegui350.Dispose()
            ' The list is reloaded so that deleted tickets disappear from the grid.
            CaricaTabellaStoricoChiamateAsincrona()
        End If

    End Sub


    '
    ' Caricamento dati su apertura menu contestuale
    Private Sub ContextMenuStripChiamate_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripChiamate.Opening

        ' The label changes only when rows exist and some are selected, otherwise the previous
        ' text stays. With 3 selected rows it becomes the Estrai resource, then " 3 ", then the
        ' lowercased plural resource, and exactly 1 row uses the singular resource.
        If GrigliaDatiVB.RowCount > 0 AndAlso GrigliaDatiVB.SelectedRows.Count > 0 Then
            MenuStripChiamateEstrai.Text = My.Resources.Estrai
            MenuStripChiamateEstrai.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "
            If GrigliaDatiVB.SelectedRows.Count > 1 Then
                MenuStripChiamateEstrai.Text &= My.Resources.Tickets.ToLower
            Else
                MenuStripChiamateEstrai.Text &= My.Resources.Ticket.ToLower
            End If
        End If
        ' Both submenus are rebuilt on every opening so they reflect windows and layouts added or
        ' removed since the menu last opened.
        CaricaSottomenuUnisciCon()
        CaricaSottomenuLayouts()

    End Sub


    '
    ' Caricamento dati singolo voce menu unisicon menu contestuali
    '
    Public Overrides Sub CaricaSottomenuUnisciCon()

        Dim Finestra As FormMDIChildGenerico
        Dim WndHandler As IntPtr
        Dim itm As ToolStripMenuItem
        Dim PrimoInserimento As Boolean

        ' PrimoInserimento makes the old dropdown items get cleared only once, at the first
        ' matching window, and only when at least one window matches.
        PrimoInserimento = False

        ' Cerca altre finestre aperte con stesso nome server e stessa tabella
        MenuStripChiamateUnisciCon.Enabled = False
        For Each Finestra In FinestraMDIMain_global.MdiChildren

            ' The form's own window is skipped by comparing handles.
            If (Finestra.Handle <> Me.Handle) Then

                ' Server and database names match ignoring surrounding spaces and case, so " srv01
                ' " matches "SRV01". The query type must also be identical.
                If (Finestra.NomeServer.Trim.ToUpper = NomeServer_internal.Trim.ToUpper And Finestra.NomeDatabase.Trim.ToUpper = NomeDataBase_internal.Trim.ToUpper) And Finestra.TipoQuery = TipoQuerySQL_internal Then
                    If (PrimoInserimento = False) Then
                        PrimoInserimento = True
                        MenuStripChiamateUnisciCon.Enabled = True
                        MenuStripChiamateUnisciCon.DropDownItems.Clear()
                    End If
                    itm = CType(MenuStripChiamateUnisciCon.DropDownItems.Add(Finestra.Text), ToolStripMenuItem)
                    WndHandler = Finestra.Handle
                    ' The Tag holds the target window handle, which the click handler uses to find
                    ' the window to merge with.
                    itm.Tag = WndHandler
                    ' A handler is attached to each new item, and the items it replaces were
                    ' removed by the Clear above.
                    AddHandler itm.Click, AddressOf Me.MenuUnisciCon_Click
                End If
            End If

        Next Finestra

    End Sub


    Public Overrides Sub CaricaSottomenuLayouts()

        Dim ElencoTabelle As Microsoft.Win32.RegistryKey
        Dim SubKeyNames() As String
        Dim LayoutSubKeyName As String
        Dim VoceNomeLayout As ToolStripMenuItem

        ' The registry path is chosen by list type, and the key is opened writable.
        Select Case TipoElencoCorrente_internal
            Case LanleRix.TipoElencoChiamate.CHIAMATE_APERTE
                ElencoTabelle = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaChiamateAperte\Layouts", True)
            Case LanleRix.TipoElencoChiamate.CHIAMATE_CHIUSE
                ElencoTabelle = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaChiamateChiuse\Layouts", True)
        End Select

        ' When the Layouts key does not exist, both layout submenus are disabled.
        If (Not ElencoTabelle Is Nothing) Then
            SubKeyNames = ElencoTabelle.GetSubKeyNames
            ' The key is closed as soon as the subkey names are read, because the names are all
            ' the menus need.
            ElencoTabelle.Close()
            ' Subkeys named A and B give each submenu two items with those texts, and the click
            ' handlers later read that text as the layout name.
            If (SubKeyNames.Length > 0) Then
                MenuStripChiamateLayoutApplica.Enabled = True
                MenuStripChiamateLayoutElimina.Enabled = True
                MenuStripChiamateLayoutApplica.DropDownItems.Clear()
                For Each LayoutSubKeyName In SubKeyNames
                    VoceNomeLayout = CType(MenuStripChiamateLayoutApplica.DropDownItems.Add(LayoutSubKeyName), ToolStripMenuItem)
                    AddHandler VoceNomeLayout.Click, AddressOf MenuLayoutApplica_Click
                Next
                MenuStripChiamateLayoutElimina.DropDownItems.Clear()
                For Each LayoutSubKeyName In SubKeyNames
                    VoceNomeLayout = CType(MenuStripChiamateLayoutElimina.DropDownItems.Add(LayoutSubKeyName), ToolStripMenuItem)
                    AddHandler VoceNomeLayout.Click, AddressOf MenuLayoutElimina_Click
                Next
            Else
                MenuStripChiamateLayoutApplica.Enabled = False
                MenuStripChiamateLayoutElimina.Enabled = False
            End If
        Else
            MenuStripChiamateLayoutApplica.Enabled = False
            MenuStripChiamateLayoutElimina.Enabled = False
        End If

    End Sub


    '
    ' Chiamato da un menuitem quando si clicca su un layout: carica le impostazioni di quel layout
    '
    Public Sub MenuLayoutApplica_Click(sender As Object, e As EventArgs)

        Dim NomeLayout As String
        Dim Risposta As MsgBoxResult


        ' The layout name is the clicked item's text, read late-bound from the ToolStripMenuItem
        ' built in CaricaSottomenuLayouts.
        NomeLayout = sender.text

        Risposta = MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)

        If (Risposta = MsgBoxResult.Yes) Then
            ' Carica layout in oggetto tabella (e non nel menù)
            Select Case TipoElencoCorrente_internal
                Case LanleRix.TipoElencoChiamate.CHIAMATE_APERTE
                    ' Visible columns and column order are read from the named layout into the
                    ' table object first. The header is rebuilt from them, and only then is the
                    ' data reloaded, so rows follow the new columns.
                    TabellaChiamateAperte_internal.LeggiChiaveMostraColonne(NomeLayout)
                    TabellaChiamateAperte_internal.LeggiChiaveOrdineColonne(NomeLayout)
                    AggiungiTestataTabellaChiamateAperte()
                Case LanleRix.TipoElencoChiamate.CHIAMATE_CHIUSE
                    TabellaChiamateChiuse_internal.LeggiChiaveMostraColonne(NomeLayout)
                    TabellaChiamateChiuse_internal.LeggiChiaveOrdineColonne(NomeLayout)
                    AggiungiTestataTabellaChiamateChiuse()
            End Select
            CaricaTabellaStoricoChiamateAsincrona()
        End If

    End Sub


    '
    ' Chiamato da un menuitem quando si clicca su un layout: elimina quel layout
    '
    Public Sub MenuLayoutElimina_Click(sender As Object, e As EventArgs)

        Dim NomeLayout As String
        Dim ChiaveRegistroTabelle As Microsoft.Win32.RegistryKey
        Dim Risposta As MsgBoxResult
        Dim Errore As Boolean


        Errore = False
        ' The name comes from the item text, as in the apply handler.
        NomeLayout = sender.text

        Risposta = MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)

        If (Risposta = MsgBoxResult.Yes) Then
            Select Case TipoElencoCorrente_internal
                Case LanleRix.TipoElencoChiamate.CHIAMATE_APERTE
                    ChiaveRegistroTabelle = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaChiamateAperte\Layouts", True)
                Case LanleRix.TipoElencoChiamate.CHIAMATE_CHIUSE
                    ChiaveRegistroTabelle = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaChiamateChiuse\Layouts", True)
            End Select
            If (Not ChiaveRegistroTabelle Is Nothing) Then
                Try
                    ' DeleteSubKeyTree removes the layout subkey together with all its values and
                    ' children, and any exception is shown and marks Errore.
                    ChiaveRegistroTabelle.DeleteSubKeyTree(NomeLayout)
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                ' The key is closed after the Try block, so it is closed whether or not the
                ' deletion failed.
                ChiaveRegistroTabelle.Close()
            End If
            If Not Errore Then
                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, _
                MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                ' The layout submenus are rebuilt so the deleted name no longer appears, and after
                ' an error they are left as they were.
                CaricaSottomenuLayouts()
            End If
        End If

    End Sub


End Class

' Handles mouse and context-menu interaction for the grid of hardware transfers between
' workstations. A double-click opens a hardware edit dialog chosen by database version. Cell and
' grid mouse-down events enable or disable context-menu items depending on whether a data row was
' hit and what its source and destination areas are. Named column layouts are subkeys under a
' per-table Layouts key in the current user's registry. Each time the context menu opens, the
' Apply and Delete submenus are rebuilt from those subkeys, and the save, apply and delete
' handlers read or write through the table object. The three Find handlers make sure the structure
' tree is shown, check that one of its root nodes matches this form's server and database, and
' then ask the asset tree to show a workstation or a hardware item.
Imports System.Data.SqlClient
Imports LanleRix.ModuloInizio
Imports Microsoft.Win32

Partial Public Class FormElencoTrasferimentiHardwarePerPostazioneEreditato
    Inherits FormElencoTrasferimentiHardwarePerPostazioneEreditatoGenerico

    ''' <summary>
    ''' Runs after the base handler and ignores header clicks (RowIndex -1). The hardware SID is
    ''' read late-bound from the Tag of the first selected row, not from e.RowIndex. It therefore
    ''' relies on the selection already holding the clicked row, which the cell mouse-down handler
    ''' sets before any double-click.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)
        If e.RowIndex >= 0 Then
            Dim SIDHardware As Guid = GrigliaDatiVB.SelectedRows.Item(0).Tag.SIDHardware

            ' Picks the edit dialog by database version. Below 3.0.0 opens the 250 form, 3.0.0 to
            ' 3.0.1 the 300 form, 3.0.2 to 3.0.3 the 302 form, and anything else the 350 form. For
            ' example, version 3.0.2 fails the first two tests, matches the third and opens
            ' FormModificaHardware302.
            If VersioneDataBase_internal < New Version(3, 0, 0) Then
                Dim FormHardware As New FormModificaHardware250
                ' The 250, 300 and 302 dialogs are handed the grid itself. The 350 dialog below
                ' receives the organization SID instead, and neither the version nor the grid.
                FormHardware.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDHardware, GrigliaDatiVB)
            ElseIf VersioneDataBase_internal >= New Version(3, 0, 0) AndAlso VersioneDataBase_internal <= New Version(3, 0, 1) Then
                Dim FormHardware As New FormModificaHardware300
                FormHardware.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDHardware, GrigliaDatiVB)
            ElseIf VersioneDataBase_internal >= New Version(3, 0, 2) AndAlso VersioneDataBase_internal <= New Version(3, 0, 3) Then
                Dim FormHardware As New FormModificaHardware302
                FormHardware.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDHardware, GrigliaDatiVB)
            Else
                Dim FormHardware As New FormModificaHardware350
                FormHardware.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDHardware)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs for clicks anywhere on the grid control. GetChildAtPoint returns Nothing when the point
    ''' is over no child control of the grid. In that case every row-specific entry (properties,
    ''' transfers, filter, find) is disabled, while remove-filter, refresh, columns and the layout
    ''' entries stay enabled.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        ' Mouse coordinates are relative to the grid's client area, which is the space
        ' GetChildAtPoint expects.
        Dim punto As Point

        punto.X = e.X
        punto.Y = e.Y

        If GrigliaDatiVB.GetChildAtPoint(punto) Is Nothing Then
            MenuStripTrasferimentiHardwarePerPostazioneProprietàOggetto.Enabled = False
            MenuStripTrasferimentiHardwarePerPostazioneTrasferimentiOggetto.Enabled = False

            MenuStripTrasferimentiHardwarePerPostazioneFiltra.Enabled = False
            MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro.Enabled = True

            MenuStripTrasferimentiHardwarePerPostazioneTrova.Enabled = False
            MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneProvenienza.Enabled = False
            MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneDestinazione.Enabled = False
            MenuStripTrasferimentiHardwarePerPostazioneTrovaOggettoHardware.Enabled = False

            MenuStripTrasferimentiHardwarePerPostazioneAggiorna.Enabled = True
            MenuStripTrasferimentiHardwarePerPostazioneColonne.Enabled = True

            MenuStripTrasferimentiHardwarePerPostazioneLayout.Enabled = True
            MenuStripTrasferimentiHardwarePerPostazioneLayoutSalva.Enabled = True
            MenuStripTrasferimentiHardwarePerPostazioneLayoutApplica.Enabled = True
            MenuStripTrasferimentiHardwarePerPostazioneLayoutElimina.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Any mouse button on a cell selects the row under the pointer. This makes both the
    ''' context-menu handlers and the double-click handler, which all read SelectedRows(0), act on
    ''' the row that was actually clicked.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        ' Activates this form before the menu state is set.
        MyBase.Select()

        ' A negative RowIndex means a column header or the top-left header cell. That goes to the
        ' Else branch, which leaves the menu in the same state as a click on empty grid space.
        If e.RowIndex >= 0 Then
            GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            ' The row's Tag holds the transfer object placed there when the grid was filled. Its
            ' area SIDs decide the two find-workstation items below.
            Dim OggettoTrasferimentoHardwarePerPostazione As OggettoTrasferimentoHardwarePerPostazione = GrigliaDatiVB.Rows(e.RowIndex).Tag

            MenuStripTrasferimentiHardwarePerPostazioneProprietàOggetto.Enabled = True
            MenuStripTrasferimentiHardwarePerPostazioneTrasferimentiOggetto.Enabled = True

            MenuStripTrasferimentiHardwarePerPostazioneFiltra.Enabled = True
            MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro.Enabled = True

            MenuStripTrasferimentiHardwarePerPostazioneTrova.Enabled = True
            ' Find-source is enabled only when the source area SID is neither GUID_SISTEMA nor
            ' GUID_NULLO. Its click handler is therefore reachable only for rows whose source area
            ' is neither of these two GUIDs.
            If OggettoTrasferimentoHardwarePerPostazione.SIDAreaDa = ModuloInizio.GUID_SISTEMA Or OggettoTrasferimentoHardwarePerPostazione.SIDAreaDa = ModuloInizio.GUID_NULLO Then
                MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneProvenienza.Enabled = False
            Else
                MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneProvenienza.Enabled = True
            End If
            ' The same rule applied to the destination area, controlling the find-destination item
            ' independently of the source one.
            If OggettoTrasferimentoHardwarePerPostazione.SIDAreaA = ModuloInizio.GUID_SISTEMA Or OggettoTrasferimentoHardwarePerPostazione.SIDAreaA = ModuloInizio.GUID_NULLO Then
                MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneDestinazione.Enabled = False
            Else
                MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneDestinazione.Enabled = True
            End If
            ' Find-hardware needs no area check, because its handler looks up the hardware's
            ' location itself through CercaOggettoHardware.
            MenuStripTrasferimentiHardwarePerPostazioneTrovaOggettoHardware.Enabled = True

            MenuStripTrasferimentiHardwarePerPostazioneAggiorna.Enabled = True
            MenuStripTrasferimentiHardwarePerPostazioneColonne.Enabled = True

            MenuStripTrasferimentiHardwarePerPostazioneLayout.Enabled = True
            MenuStripTrasferimentiHardwarePerPostazioneLayoutSalva.Enabled = True
            MenuStripTrasferimentiHardwarePerPostazioneLayoutApplica.Enabled = True
            MenuStripTrasferimentiHardwarePerPostazioneLayoutElimina.Enabled = True

        Else
            ' Same state as in the grid mouse-down handler: only entries that don't depend on a
            ' row stay enabled.
            MenuStripTrasferimentiHardwarePerPostazioneProprietàOggetto.Enabled = False
            MenuStripTrasferimentiHardwarePerPostazioneTrasferimentiOggetto.Enabled = False

            MenuStripTrasferimentiHardwarePerPostazioneFiltra.Enabled = False
            MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro.Enabled = True

            MenuStripTrasferimentiHardwarePerPostazioneTrova.Enabled = False
            MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneProvenienza.Enabled = False
            MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneDestinazione.Enabled = False
            MenuStripTrasferimentiHardwarePerPostazioneTrovaOggettoHardware.Enabled = False

            MenuStripTrasferimentiHardwarePerPostazioneAggiorna.Enabled = True
            MenuStripTrasferimentiHardwarePerPostazioneColonne.Enabled = True

            MenuStripTrasferimentiHardwarePerPostazioneLayout.Enabled = True
            MenuStripTrasferimentiHardwarePerPostazioneLayoutSalva.Enabled = True
            MenuStripTrasferimentiHardwarePerPostazioneLayoutApplica.Enabled = True
            MenuStripTrasferimentiHardwarePerPostazioneLayoutElimina.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' After the user drags a column, every column's DisplayIndex is copied into the table object
    ''' by column name. A single move shifts others too: dragging the column at index 3 to index 0
    ''' moves the former 0, 1 and 2 to 1, 2 and 3.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)
        For i As Integer = 0 To GrigliaDatiVB.Columns.Count - 1
            TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns(i).Name, GrigliaDatiVB.Columns(i).DisplayIndex)
        Next
        ' The order is written with an empty layout name. The save handler, by contrast, writes it
        ' under the name the user chose.
        TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ScriviChiaveOrdineColonne("")
    End Sub

    'Codice che viene chiamato immediatamente prima dell'apertura del menu di scelta rapida.
    Private Sub ContextMenuStripTrasferimentiHardwarePerPostazione_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripTrasferimentiHardwarePerPostazione.Opening
        ' Rebuilding on every opening makes layouts saved or deleted since the last opening show
        ' up in the Apply and Delete submenus.
        CaricaSottomenùLayouts()
    End Sub


    Public Overrides Sub CaricaSottomenùLayouts()

        Dim ChiaveLayouts As RegistryKey

        ' Opened writable. OpenSubKey returns Nothing when the key does not exist, which leads to
        ' the Else branch that disables both submenus. Each subkey name is one layout name.
        ChiaveLayouts = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaTrasferimentiHardwarePerPostazione\Layouts", True)
        If ChiaveLayouts IsNot Nothing Then
            Dim LayoutsDisponibili() As String
            LayoutsDisponibili = ChiaveLayouts.GetSubKeyNames

            If LayoutsDisponibili.Length > 0 Then
                MenuStripTrasferimentiHardwarePerPostazioneLayoutApplica.Enabled = True
                MenuStripTrasferimentiHardwarePerPostazioneLayoutElimina.Enabled = True

                ' Old items are cleared first so that repeated openings don't pile up duplicate
                ' entries and duplicate Click handlers.
                MenuStripTrasferimentiHardwarePerPostazioneLayoutApplica.DropDownItems.Clear()
                For Each Layout As String In LayoutsDisponibili
                    ' The new item's text is the layout name. MenùLayoutApplica_Click reads it
                    ' back from sender.Text to know which layout to apply.
                    AddHandler CType(MenuStripTrasferimentiHardwarePerPostazioneLayoutApplica.DropDownItems.Add(Layout), ToolStripMenuItem).Click, AddressOf MenùLayoutApplica_Click
                Next

                MenuStripTrasferimentiHardwarePerPostazioneLayoutElimina.DropDownItems.Clear()
                For Each Layout As String In LayoutsDisponibili
                    ' Same construction for the Delete submenu. MenùLayoutElimina_Click uses the
                    ' item text as the subkey name to remove.
                    AddHandler CType(MenuStripTrasferimentiHardwarePerPostazioneLayoutElimina.DropDownItems.Add(Layout), ToolStripMenuItem).Click, AddressOf MenùLayoutElimina_Click
                Next
            Else
                MenuStripTrasferimentiHardwarePerPostazioneLayoutApplica.Enabled = False
                MenuStripTrasferimentiHardwarePerPostazioneLayoutElimina.Enabled = False
            End If
            ' Closed only in this branch, because in the Else branch no key was opened.
            ChiaveLayouts.Close()
        Else
            'Se non ci sono layouts per inizializzare il menù delle modifiche dei layout
            'lo disabilito.
            MenuStripTrasferimentiHardwarePerPostazioneLayoutApplica.Enabled = False
            MenuStripTrasferimentiHardwarePerPostazioneLayoutElimina.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Saves the current column visibility and order under a user-given name. If the name already
    ''' exists, the user must confirm the overwrite; answering No writes nothing.
    ''' </summary>
    Private Sub MenuStripTrasferimentiHardwarePerPostazioneLayoutsSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiHardwarePerPostazioneLayoutSalva.Click

        Dim NomeLayout As String = ""
        ' The name used below is whatever NomeLayout holds once the dialog returns OK.
        Dim FinestraInserimentoNomeLayout As New FormInserimentoNomeLayout

        'Visualizzo il dialog di inserimento nome del layout per prendere il nome
        'Se l'utente preme ANNULLA interrompo l'operazione.
        If FinestraInserimentoNomeLayout.ShowDialogConDati(NomeLayout) = Windows.Forms.DialogResult.OK Then

            Dim CheckLayoutEsistente As Windows.Forms.DialogResult

            If TabellaTrasferimentiHardwarePerPostazioneInterno_internal.LayoutGiàPresente(NomeLayout) Then
                ' MsgBox returns a MsgBoxResult stored in a DialogResult variable. Both enums give
                ' Yes the value 6, so the comparison below holds.
                CheckLayoutEsistente = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
            Else
                ' A name not yet present is treated as a confirmed Yes, so new and overwritten
                ' layouts share the same write branch.
                CheckLayoutEsistente = Windows.Forms.DialogResult.Yes
            End If

            If CheckLayoutEsistente = Windows.Forms.DialogResult.Yes Then
                ' Both keys are written under the same name; the apply handler later reads the
                ' pair back together.
                TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ScriviChiaveMostraColonne(NomeLayout)
                TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ScriviChiaveOrdineColonne(NomeLayout)
                MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
            End If
        End If
    End Sub

    'Procedura chiamata quando altro evento intercetta il menù layout-applica.
    Sub MenùLayoutApplica_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim NomeLayoutDaApplicare As String

        ' sender is the submenu item built in CaricaSottomenùLayouts, so its Text is the layout's
        ' subkey name. It is read late-bound.
        NomeLayoutDaApplicare = sender.text
        If MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' Loads the named layout into the table object as the current settings. The header is
            ' then rebuilt before the asynchronous reload, so the data is laid out with the new
            ' columns and order.
            TabellaTrasferimentiHardwarePerPostazioneInterno_internal.LeggiChiaveMostraColonne(NomeLayoutDaApplicare)
            TabellaTrasferimentiHardwarePerPostazioneInterno_internal.LeggiChiaveOrdineColonne(NomeLayoutDaApplicare)

            AggiungiTestataTabellaTrasferimentiHardwarePerPostazione()
            CaricaTabellaTrasferimentiHardwarePerPostazioneAsincrona()
        End If
    End Sub

    'Procedura chiamata quando altro evento intercetta il menù layout-elimina
    Sub MenùLayoutElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim NomeLayoutDaEliminare As String
        Dim ChiaveLayouts As RegistryKey
        Dim ErroreCancellazioneChiave As Boolean = False

        ' As in the apply handler, the item text is the name of the subkey to delete.
        NomeLayoutDaEliminare = sender.text
        If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' Opened writable, because DeleteSubKeyTree needs write access to the parent key.
            ChiaveLayouts = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaTrasferimentiHardwarePerPostazione\Layouts", True)
            If ChiaveLayouts IsNot Nothing Then
                Try
                    ' Removes the layout subkey together with everything beneath it. Any
                    ' exception, for example from a name no longer present, is shown and
                    ' suppresses the success message below.
                    ChiaveLayouts.DeleteSubKeyTree(NomeLayoutDaEliminare)
                Catch ex As Exception
                    ErroreCancellazioneChiave = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Finally
                    ' The key is closed whether or not the deletion succeeded.
                    ChiaveLayouts.Close()
                End Try
            End If
            If ErroreCancellazioneChiave = False Then
                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                ' Rebuilds the submenus so the deleted layout disappears. When it was the last
                ' one, Apply and Delete end up disabled.
                CaricaSottomenùLayouts()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Navigates the asset tree to the transfer's source workstation, using the SIDs stored on the
    ''' selected row's transfer object.
    ''' </summary>
    Private Sub MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneProvenienza_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneProvenienza.Click
        Dim NodoTrovato As TreeNode
        Dim TrovatoStruttura As Boolean = False
        Dim OggettoTrasferimentoHardwarePerPostazione As OggettoTrasferimentoHardwarePerPostazione = GrigliaDatiVB.SelectedRows(0).Tag

        Try
            ' The first root node is captured before the structure is shown. An empty tree makes
            ' Item(0) throw, and that is turned into Nothing so the no-connection message is shown
            ' instead.
            NodoTrovato = PuntatoreAsset_internal.Albero.Nodes.Item(0)
        Catch ex As Exception
            NodoTrovato = Nothing
        End Try

        'Visualizzo la Struttura per exception nell'utilizzo della funzione PuntatoreAsset.MostraPostazione
        'Questa procedura serve per avere la Struttura caricata (Albero.Nodes.Item(0)) come è richiesto
        'dalla funzione MostraPostazione
        If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            ' Shows the structure panel when its toolbar button is unchecked, because
            ' MostraPostazione needs the tree loaded, as the comment above says.
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If

        PuntatoreAsset_internal.Focus()

        If NodoTrovato Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        Else
            'Controllo che il nome del server/database corrente coincida con il nome del server/database che è in esecuzione su LanleRix
            For Each NodoTrovato In PuntatoreAsset_internal.Albero.Nodes
                If UCase(NodoTrovato.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(NodoTrovato.Tag.NomeDatabase) = UCase(NomeDataBase_internal) Then
                    TrovatoStruttura = True
                End If
            Next
            If TrovatoStruttura Then
                ' The MDI parent shows a wait cursor while the tree expands down to the
                ' workstation, and the default cursor is restored afterwards.
                MdiParent.Cursor = Cursors.WaitCursor
                ' Passes the organization SID followed by the six ...Da SIDs, from area down to
                ' Postazione, so the tree opens the source chain level by level.
                PuntatoreAsset_internal.MostraPostazione(NomeServer_internal, NomeDataBase_internal, OggettoTrasferimentoHardwarePerPostazione.SIDOrganizzazione, OggettoTrasferimentoHardwarePerPostazione.SIDAreaDa, OggettoTrasferimentoHardwarePerPostazione.SIDSitoDa, OggettoTrasferimentoHardwarePerPostazione.SIDBuildingDa, OggettoTrasferimentoHardwarePerPostazione.SIDPianoDa, OggettoTrasferimentoHardwarePerPostazione.SIDRoomDa, OggettoTrasferimentoHardwarePerPostazione.SIDPostazioneDa)
                MdiParent.Cursor = Cursors.Default
            Else
                MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the find-source handler. It differs only in passing the ...A SIDs of the
    ''' destination workstation.
    ''' </summary>
    Private Sub MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneDestinazione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneDestinazione.Click
        Dim NodoTrovato As TreeNode
        Dim TrovatoStruttura As Boolean = False
        Dim OggettoTrasferimentoHardwarePerPostazione As OggettoTrasferimentoHardwarePerPostazione = GrigliaDatiVB.SelectedRows(0).Tag

        Try
            ' As in the source handler, the root node is captured before the structure is shown;
            ' an empty tree yields Nothing.
            NodoTrovato = PuntatoreAsset_internal.Albero.Nodes.Item(0)
        Catch ex As Exception
            NodoTrovato = Nothing
        End Try

        'Visualizzo la Struttura per exception nell'utilizzo della funzione PuntatoreAsset.MostraPostazione
        'Questa procedura serve per avere la Struttura caricata (Albero.Nodes.Item(0)) come è richiesto
        'dalla funzione MostraPostazione
        If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If

        PuntatoreAsset_internal.Focus()

        If NodoTrovato Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        Else
            'Controllo che il nome del server/database corrente coincida con il nome del server/database che è in esecuzione su LanleRix
            For Each NodoTrovato In PuntatoreAsset_internal.Albero.Nodes
                ' Case-insensitive match of each root node's server and database against this
                ' form's, as in the source handler.
                If UCase(NodoTrovato.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(NodoTrovato.Tag.NomeDatabase) = UCase(NomeDataBase_internal) Then
                    TrovatoStruttura = True
                End If
            Next
            If TrovatoStruttura Then
                MdiParent.Cursor = Cursors.WaitCursor
                ' The organization SID followed by the six ...A SIDs, from area down to
                ' Postazione.
                PuntatoreAsset_internal.MostraPostazione(NomeServer_internal, NomeDataBase_internal, OggettoTrasferimentoHardwarePerPostazione.SIDOrganizzazione, OggettoTrasferimentoHardwarePerPostazione.SIDAreaA, OggettoTrasferimentoHardwarePerPostazione.SIDSitoA, OggettoTrasferimentoHardwarePerPostazione.SIDBuildingA, OggettoTrasferimentoHardwarePerPostazione.SIDPianoA, OggettoTrasferimentoHardwarePerPostazione.SIDRoomA, OggettoTrasferimentoHardwarePerPostazione.SIDPostazioneA)
                MdiParent.Cursor = Cursors.Default
            Else
                MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds the hardware item itself in the asset tree. Here the structure is shown before the
    ''' first root node is captured.
    ''' </summary>
    Private Sub MenuStripTrasferimentiHardwarePerPostazioneTrovaOggettoHardware_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiHardwarePerPostazioneTrovaOggettoHardware.Click
        Dim NodoTrovato As TreeNode
        Dim TrovatoStruttura As Boolean = False
        Dim OggettoTrasferimentoHardwarePerPostazione As OggettoTrasferimentoHardwarePerPostazione = GrigliaDatiVB.SelectedRows(0).Tag

        'Visualizzo la Struttura per exception nell'utilizzo della funzione PuntatoreAsset.MostraPostazione
        'Questa procedura serve per avere la Struttura caricata (Albero.Nodes.Item(0)) come è richiesto
        'dalla funzione MostraPostazione
        If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If

        Try
            NodoTrovato = PuntatoreAsset_internal.Albero.Nodes.Item(0)
        Catch ex As Exception
            NodoTrovato = Nothing
        End Try
        PuntatoreAsset_internal.Focus()

        If NodoTrovato Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        Else
            'Controllo che il nome del server/database corrente coincida con il nome del server/database che è in esecuzione su LanleRix
            For Each NodoTrovato In PuntatoreAsset_internal.Albero.Nodes
                If UCase(NodoTrovato.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(NodoTrovato.Tag.NomeDatabase) = UCase(NomeDataBase_internal) Then
                    TrovatoStruttura = True
                End If
            Next

            If TrovatoStruttura Then
                Dim TrovatoHardware As Boolean

                Dim SIDOrganizzazione As Guid
                Dim SIDArea As Guid
                Dim SIDSito As Guid
                Dim SIDBuilding As Guid
                Dim SIDPiano As Guid
                Dim SIDRoom As Guid

                ' The hardware's location is not taken from the transfer row. CercaOggettoHardware
                ' is given the organization and hardware SIDs and fills the six location GUIDs
                ' passed after them. A False result leads to the not-found message.
                TrovatoHardware = CercaOggettoHardware(NomeServer_internal, NomeDataBase_internal, OggettoTrasferimentoHardwarePerPostazione.SIDOrganizzazione, OggettoTrasferimentoHardwarePerPostazione.SIDHardware, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom)
                If TrovatoHardware Then
                    MdiParent.Cursor = Cursors.WaitCursor
                    ' Both the row's organization SID and the organization SID returned by the
                    ' lookup are passed, followed by the looked-up location and the hardware SID.
                    PuntatoreAsset_internal.MostraHardware(NomeServer_internal, NomeDataBase_internal, OggettoTrasferimentoHardwarePerPostazione.SIDOrganizzazione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, OggettoTrasferimentoHardwarePerPostazione.SIDHardware)
                    MdiParent.Cursor = Cursors.Default
                Else
                    MsgBox(My.Resources.L_oggetto_non_è_stato_trovato_nel_dataBase, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Puts the filter entries back in their unfiltered state, with Filtra visible and
    ''' RimuoviFiltro hidden, then reloads the table asynchronously.
    ''' </summary>
    Private Sub MenuStripTrasferimentiHardwarePerPostazioneAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiHardwarePerPostazioneAggiorna.Click
        MenuStripTrasferimentiHardwarePerPostazioneFiltra.Visible = True
        MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro.Visible = False
        CaricaTabellaTrasferimentiHardwarePerPostazioneAsincrona()
    End Sub

End Class

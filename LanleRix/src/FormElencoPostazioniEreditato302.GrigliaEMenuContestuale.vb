' Drives the context menu of the workstation list grid and the actions it offers on the selected
' rows. The mouse-down handlers on the grid and its cells switch menu items on or off according to
' whether a row was hit and how many rows are selected. The Opening handler then relabels the move
' item with the selection count and rebuilds the layout submenus from the registry. Saving,
' applying and deleting layouts all work on the same per-user Layouts registry key. Row actions
' read the PuntatoreOggettoPostazione held in the Tag of the first selected row. The mouse-down
' handlers enable those items only when exactly one row is selected.
Option Explicit On

Imports System.ComponentModel
Imports System.Xml

Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports System.Math
Imports Microsoft.Win32

Partial Public Class FormElencoPostazioniEreditato302
    Inherits FormElencoPostazioniEreditatoGenerico

    'Variabili private

    Private StringaCountSQLFallBackPrimoLivello_internal As String
    ''' <summary>
    ''' These fallback query and count strings, for two levels, are passed together with the main
    ''' query and count strings when the query is saved to file through the dialog.
    ''' </summary>
    Private StringaCountSQLFallBackSecondoLivello_internal As String
    Private StringaQuerySQLFallBackPrimoLivello_internal As String
    Private StringaQuerySQLFallBackSecondoLivello_internal As String

    ''' <summary>
    ''' Opens the edit dialog after the base handler has run. Double-clicks on the header (row index
    ''' below zero) are ignored. The target comes from SelectedRows(0), not from e.RowIndex, so it
    ''' depends on the grid having selected the clicked row.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        Dim Pos As PuntatoreOggettoPostazione

        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

        If e.RowIndex < 0 Then Exit Sub

        Pos = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoPostazione)
        MostraOggettoPostazione(Pos)
    End Sub

    ''' <summary>
    ''' Runs on mouse-down anywhere in the grid. GetChildAtPoint looks for a child control under the
    ''' pointer; when there is none, the click counts as empty space. The row-specific items are
    ''' then disabled, while refresh, columns and the layout items stay enabled.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim Posizione As System.Drawing.Point

        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        ' MouseEventArgs coordinates are relative to the grid, which is the frame GetChildAtPoint
        ' expects, so they are copied over without conversion.
        Posizione.X = e.X
        Posizione.Y = e.Y

        ' Se il click e' caduto nel vuoto, disabilito le voci relative alla postazione
        If Not GrigliaDatiVB.GetChildAtPoint(Posizione) Is Nothing Then Exit Sub

        MenuStripPostazioniProprietà.Enabled = False
        MenuStripPostazioniTrova.Enabled = False
        MenuStripPostazioniEsporta.Enabled = False
        MenuStripPostazioniEsportaPostazione.Enabled = False
        MenuStripPostazioniEsportaPostazioneSalva.Enabled = False
        MenuStripPostazioniEsportaPostazioneInviaA.Enabled = False
        MenuStripPostazioniEsportaQuery.Enabled = False
        MenuStripPostazioniEsportaQuerySalva.Enabled = False
        MenuStripPostazioniEsportaQueryInviaA.Enabled = False
        MenuStripPostazioniTrasferisci.Enabled = False
        MenuStripPostazioniAggiorna.Enabled = True
        MenuStripPostazioniColonne.Enabled = True
        MenuStripPostazioniLayout.Enabled = True
        MenuStripPostazioniLayoutSalva.Enabled = True
        MenuStripPostazioniLayoutApplica.Enabled = True
        MenuStripPostazioniLayoutElimina.Enabled = True
        MenuStripPostazioniElimina.Enabled = False
    End Sub

    ''' <summary>
    ''' Sets the menu state on mouse-down over a cell. A right-click first selects the row under the
    ''' pointer, so the menu acts on that row. The enabled items then follow the selected count: one
    ''' row enables everything, several rows keep move, refresh, columns and layout, and a header
    ''' click (row index below zero) also disables move.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        Dim NumeroRighe As Integer

        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        If e.RowIndex >= 0 Then
            If e.Button = MouseButtons.Right Then
                ' se tasto destro voglio vedere per vedere che sia cliccata qualcosa 
                ' altrimenti mostro il menu' generico
                If GrigliaDatiVB.Rows(e.RowIndex).Selected = False Then
                    ' The selection is cleared only when the modifier state is Ctrl alone.
                    ' Example: rows 2 and 5 are selected. A plain right-click on row 7 leaves one
                    ' selected row and the full menu. Ctrl+right-click leaves three rows and the
                    ' reduced menu. Ctrl+Shift is not equal to Ctrl, so it clears as well.
                    If ModifierKeys <> Keys.Control Then
                        For NumeroRighe = 0 To GrigliaDatiVB.Rows.Count - 1
                            GrigliaDatiVB.Rows(NumeroRighe).Selected = False
                        Next
                    End If
                End If

                ' When the row was already selected, the clearing above is skipped. A multi-row
                ' selection therefore survives opening the menu on one of its own rows, and this
                ' assignment changes nothing.
                GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            End If

            ' The count is read after the right-click selection change above, so it already
            ' includes the row just clicked.
            If GrigliaDatiVB.SelectedRows.Count = 1 Then
                MenuStripPostazioniProprietà.Enabled = True
                MenuStripPostazioniTrova.Enabled = True
                MenuStripPostazioniEsporta.Enabled = True
                MenuStripPostazioniEsportaPostazione.Enabled = True
                MenuStripPostazioniEsportaPostazioneSalva.Enabled = True
                MenuStripPostazioniEsportaPostazioneInviaA.Enabled = True
                MenuStripPostazioniEsportaQuery.Enabled = True
                MenuStripPostazioniEsportaQuerySalva.Enabled = True
                MenuStripPostazioniEsportaQueryInviaA.Enabled = True
                MenuStripPostazioniTrasferisci.Enabled = True
                MenuStripPostazioniAggiorna.Enabled = True
                MenuStripPostazioniColonne.Enabled = True
                MenuStripPostazioniLayout.Enabled = True
                MenuStripPostazioniLayoutSalva.Enabled = True
                MenuStripPostazioniLayoutApplica.Enabled = True
                MenuStripPostazioniLayoutElimina.Enabled = True
                MenuStripPostazioniElimina.Enabled = True
            Else
                MenuStripPostazioniProprietà.Enabled = False
                MenuStripPostazioniTrova.Enabled = False
                MenuStripPostazioniEsporta.Enabled = False
                MenuStripPostazioniEsportaPostazione.Enabled = False
                MenuStripPostazioniEsportaPostazioneSalva.Enabled = False
                MenuStripPostazioniEsportaPostazioneInviaA.Enabled = False
                MenuStripPostazioniEsportaQuery.Enabled = False
                MenuStripPostazioniEsportaQuerySalva.Enabled = False
                MenuStripPostazioniEsportaQueryInviaA.Enabled = False
                MenuStripPostazioniTrasferisci.Enabled = True
                MenuStripPostazioniAggiorna.Enabled = True
                MenuStripPostazioniColonne.Enabled = True
                MenuStripPostazioniLayout.Enabled = True
                MenuStripPostazioniLayoutSalva.Enabled = True
                MenuStripPostazioniLayoutApplica.Enabled = True
                MenuStripPostazioniLayoutElimina.Enabled = True
                MenuStripPostazioniElimina.Enabled = False
            End If
        Else
            ' A header cell was hit, so no row applies. Move is disabled too, unlike the multi-row
            ' case.
            MenuStripPostazioniProprietà.Enabled = False
            MenuStripPostazioniTrova.Enabled = False
            MenuStripPostazioniEsporta.Enabled = False
            MenuStripPostazioniEsportaPostazione.Enabled = False
            MenuStripPostazioniEsportaPostazioneSalva.Enabled = False
            MenuStripPostazioniEsportaPostazioneInviaA.Enabled = False
            MenuStripPostazioniEsportaQuery.Enabled = False
            MenuStripPostazioniEsportaQuerySalva.Enabled = False
            MenuStripPostazioniEsportaQueryInviaA.Enabled = False
            MenuStripPostazioniTrasferisci.Enabled = False
            MenuStripPostazioniAggiorna.Enabled = True
            MenuStripPostazioniColonne.Enabled = True
            MenuStripPostazioniLayout.Enabled = True
            MenuStripPostazioniLayoutSalva.Enabled = True
            MenuStripPostazioniLayoutApplica.Enabled = True
            MenuStripPostazioniLayoutElimina.Enabled = True
            MenuStripPostazioniElimina.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Records the column order whenever a column is moved. Every column's display index is stored
    ''' by name, not only the moved one, because moving one column shifts the others. Example:
    ''' moving C from index 2 to 0 moves A and B from 0 and 1 to 1 and 2.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        Dim NumeroColonne As Integer

        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)

        ' quando una colonna cambia di ordine la salvo senza chiave
        For NumeroColonne = 0 To GrigliaDatiVB.Columns.Count - 1
            TabellaPostazioniInterno.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns.Item(NumeroColonne).Name, GrigliaDatiVB.Columns.Item(NumeroColonne).DisplayIndex)
        Next

        ' This is the same write the layout save performs with a user-chosen name. Here the name
        ' is empty, so the current order is stored apart from any named layout.
        TabellaPostazioniInterno.ScriviChiaveOrdineColonne("")
    End Sub

    'Eventi
    Private Sub ContextMenuStripPostazioni_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripPostazioni.Opening
        ' apro se ci sono righe
        If GrigliaDatiVB.RowCount > 0 AndAlso GrigliaDatiVB.SelectedRows.Count > 0 Then
            ' Builds the move label from the resource word, the selected count and a lower-cased
            ' noun. Example: three selected rows give the Sposta text, " 3 " and the plural noun.
            ' With no rows or no selection, the label keeps its previous text and the menu still
            ' opens, since e.Cancel is never set.
            MenuStripPostazioniTrasferisci.Text = My.Resources.Sposta : MenuStripPostazioniTrasferisci.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "

            If GrigliaDatiVB.SelectedRows.Count > 1 Then
                MenuStripPostazioniTrasferisci.Text &= My.Resources.Postazioni.ToLower
            Else
                MenuStripPostazioniTrasferisci.Text &= My.Resources.Postazione.ToLower
            End If
        End If

        ' The layout submenus are rebuilt on every opening, so layouts saved or deleted since the
        ' last opening are listed correctly.
        CaricaSottomenuLayouts()
    End Sub

    ''' <summary>
    ''' Reads layout names as the subkeys of the per-user Layouts key and adds each name to both the
    ''' apply and delete submenus. The drop-down lists are cleared first so repeated openings don't
    ''' duplicate entries. If the key is missing or has no subkeys, both submenus are disabled.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuLayouts()
        ' carico le chiavi e se esiste, abilito il controllo
        Dim reg As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaPostazioni\Layouts", True)
        Dim chiavi As String()

        If reg IsNot Nothing Then
            chiavi = reg.GetSubKeyNames()
            If chiavi.Length > 0 Then
                MenuStripPostazioniLayoutApplica.Enabled = True
                MenuStripPostazioniLayoutElimina.Enabled = True

                Dim oggettiDropDown As ToolStripMenuItem

                ' layout applica
                MenuStripPostazioniLayoutApplica.DropDownItems.Clear()

                For Each chiave As String In chiavi
                    ' Each item's text is the subkey name. MenuLayoutApplica_Click and
                    ' MenuLayoutElimina_Click read it back from sender to know which layout was
                    ' picked.
                    oggettiDropDown = CType(MenuStripPostazioniLayoutApplica.DropDownItems.Add(chiave), System.Windows.Forms.ToolStripMenuItem)
                    AddHandler oggettiDropDown.Click, AddressOf MenuLayoutApplica_Click
                Next

                ' layout elimina
                MenuStripPostazioniLayoutElimina.DropDownItems.Clear()

                For Each chiave As String In chiavi
                    oggettiDropDown = CType(MenuStripPostazioniLayoutElimina.DropDownItems.Add(chiave), System.Windows.Forms.ToolStripMenuItem)
                    AddHandler oggettiDropDown.Click, AddressOf MenuLayoutElimina_Click
                Next
            Else
                MenuStripPostazioniLayoutApplica.Enabled = False
                MenuStripPostazioniLayoutElimina.Enabled = False
            End If
            ' The key is closed here only, because this is the only branch where it was opened.
            reg.Close()
        Else
            MenuStripPostazioniLayoutApplica.Enabled = False
            MenuStripPostazioniLayoutElimina.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Asks for a layout name and stores the current column visibility and order under it. If the
    ''' name already exists, overwriting needs a Yes. Cancelling the name dialog or answering No
    ''' writes nothing.
    ''' </summary>
    Private Sub MenuStripPostazioniLayoutSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniLayoutSalva.Click
        Dim FormInserimentoNomeLayout1 As New FormInserimentoNomeLayout
        Dim Nome As String = ""
        Dim Risposta As DialogResult

        If FormInserimentoNomeLayout1.ShowDialogConDati(Nome) = Windows.Forms.DialogResult.OK Then
            ' un layout con lo stesso nome esiste gia' ? lo sovrascrivo 

            If TabellaPostazioniInterno.LayoutGiàPresente(Nome) Then
                ' MsgBox returns a MsgBoxResult, which is cast to DialogResult. Yes has the value
                ' 6 in both enumerations, so the comparison with DialogResult.Yes below holds.
                Risposta = CType(MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione), DialogResult)
            Else
                Risposta = DialogResult.Yes
            End If

            If Risposta = DialogResult.Yes Then
                ' Visibility and order are written under the same name, matching the two reads
                ' done when the layout is applied.
                TabellaPostazioniInterno.ScriviChiaveMostraColonne(Nome)
                TabellaPostazioniInterno.ScriviChiaveOrdineColonne(Nome)
                MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the layout named by the clicked item's text. Sender is typed Object, so .text is
    ''' resolved late, at run time. Any object without that member fails here.
    ''' </summary>
    Public Sub MenuLayoutApplica_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Nome As String = sender.text

        If MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' Both keys are read before the header is rebuilt and the data reloaded, so the new
            ' header follows the applied layout. While a load is running the columns stay, and the
            ' load refuses the reload with its message.
            If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
                TabellaPostazioniInterno.LeggiChiaveMostraColonne(Nome)
                TabellaPostazioniInterno.LeggiChiaveOrdineColonne(Nome)
                AggiungiTestataTabellaPostazioni()
            End If
            CaricaTabellaPostazioniAsincrona()
        End If
    End Sub

    ''' <summary>
    ''' Removes the named layout subkey and everything beneath it. On success it rebuilds both
    ''' submenus, so the name disappears from apply and delete.
    ''' </summary>
    Public Sub MenuLayoutElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim reg As Microsoft.Win32.RegistryKey
        Dim nome As String = sender.text
        Dim Errore As Boolean = False

        If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' elimino la sottochiave
            reg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaPostazioni\Layouts", True)

            If reg IsNot Nothing Then
                Try
                    ' If the deletion throws, for example because the name no longer exists, the
                    ' message is shown and Errore blocks the success message and the submenu
                    ' reload. Finally closes the key in both outcomes.
                    reg.DeleteSubKeyTree(nome)
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                Finally
                    reg.Close()
                End Try
            End If

            If Errore = False Then
                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                CaricaSottomenuLayouts()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the edit dialog for the selected row. The cell mouse-down handler enables this item
    ''' only when exactly one row is selected.
    ''' </summary>
    Private Sub MenuStripPostazioniProprietà_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniProprietà.Click
        Dim PuntatoreOggettoPostazione As PuntatoreOggettoPostazione

        PuntatoreOggettoPostazione = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoPostazione)

        MostraOggettoPostazione(PuntatoreOggettoPostazione)
    End Sub

    ''' <summary>
    ''' Shows the modal edit form for one workstation. It passes the connection values, the
    ''' organisation and workstation identifiers, the grid and this form. The wait cursor is set on
    ''' the main window before the modal call and reset after it returns.
    ''' </summary>
    Private Sub MostraOggettoPostazione(ByVal PuntatoreOggettoPostazione As PuntatoreOggettoPostazione)
        FinestraMDIMain_global.Cursor = Cursors.WaitCursor

        Dim FormModificaPostazione302_1 As New FormModificaPostazione302

        FormModificaPostazione302_1.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, h, _
                                                      PuntatoreOggettoPostazione.SIDOrganizzazione, _
                                                      PuntatoreOggettoPostazione.SIDPostazione, _
                                                      GrigliaDatiVB, FinestraMDIMain_global.Asset1, Me)

        FinestraMDIMain_global.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Locates the selected workstation in the structure tree. It checks that the tree has a node,
    ''' shows the structure panel if hidden, and confirms that a root node matches this form's
    ''' server and database. It then reads the workstation's CI, room, rack and X/Y identifiers and
    ''' asks the tree to show it.
    ''' </summary>
    Private Sub MenuStripPostazioniTrova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniTrova.Click
        Dim PuntatoreNodoAlbero As TreeNode
        Dim PresenteDataBase As Boolean = False
        Dim PuntatoreOggettoPostazione As PuntatoreOggettoPostazione
        Dim IDCi As Guid
        Dim IDStanza As Guid
        Dim IDRack As Guid
        Dim PosizioneX As Guid
        Dim PosizioneY As Guid
        Dim Errore As String = ""

        PuntatoreOggettoPostazione = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoPostazione)

        ' Reading Nodes(0) of an empty tree throws. The catch turns that into Nothing, which is
        ' reported further down as no connection.
        Try
            PuntatoreNodoAlbero = PuntatoreAsset.Albero.Nodes(0)
        Catch ex As Exception
            PuntatoreNodoAlbero = Nothing
        End Try

        ' Visualizzo la struttura

        If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        ' The structure panel is shown and focused before the empty-tree check, so it is displayed
        ' even when the method then stops with the no-connection message.
        PuntatoreAsset.Focus()

        ' Se non c'è nessun nodo avviso ed esco
        If PuntatoreNodoAlbero Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Exit Sub
        End If

        ' verifico se è presente il server e database
        For Each PuntatoreNodoAlbero In PuntatoreAsset.Albero.Nodes
            ' Verifico se è il Server e il Database corretto
            If UCase(PuntatoreNodoAlbero.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(PuntatoreNodoAlbero.Tag.NomeDatabase) = UCase(NomeDataBase_internal) Then
                ' Names are compared upper-cased, so the match ignores case. The loop keeps
                ' scanning after a match; the flag only records that at least one root matched.
                ' Tag is read late-bound, so each root's Tag must expose NomeServer and
                ' NomeDatabase.
                PresenteDataBase = True
            End If
        Next

        ' esiste il server e database?
        If PresenteDataBase Then
            ' The wait cursor covers only the position read and the tree navigation. It is reset
            ' below whether the read succeeds or fails.
            MdiParent.Cursor = Cursors.WaitCursor

            ' IDCi through PosizioneY and Errore act as outputs. The identifiers are used only
            ' after a True result, and Errore is shown only after a False one.
            If ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, _
                                                              NomeDataBase_internal, _
                                                              h, _
                                                              PuntatoreOggettoPostazione.SIDOrganizzazione, _
                                                              PuntatoreOggettoPostazione.SIDPostazione, _
                                                              IDCi, _
                                                              IDStanza, _
                                                              IDRack, _
                                                              PosizioneX, _
                                                              PosizioneY, _
                                                              Errore) Then
                PuntatoreAsset.MostraPostazione(NomeServer_internal, _
                                                NomeDataBase_internal, _
                                                PuntatoreOggettoPostazione.SIDOrganizzazione, _
                                                IDCi, _
                                                IDStanza, _
                                                IDRack, _
                                                PosizioneX, _
                                                PosizioneY, _
                                                PuntatoreOggettoPostazione.SIDPostazione)
            Else
                MsgBox(Errore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If

            MdiParent.Cursor = Cursors.Default
        Else
            ' The message names the server and database searched for, so the user can see which
            ' connection is missing from the tree.
            MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Saves the selected workstation as XML through the shared helper. The workstation is
    ''' identified by server, database, organisation and workstation identifiers.
    ''' </summary>
    Private Sub MenuStripPostazioniSalvaPostazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniEsportaPostazioneSalva.Click
        Dim PuntatoreOggettoPostazione As PuntatoreOggettoPostazione

        PuntatoreOggettoPostazione = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoPostazione)

        ModuliComuni_internal.SalvaOggettoPostazioneXML(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoPostazione.SIDOrganizzazione, PuntatoreOggettoPostazione.SIDPostazione)
    End Sub

    ''' <summary>
    ''' Writes the selected workstation to a temporary XML file and opens a new mail item with it
    ''' attached, through COM late binding. The privilege check comes first, so nothing is written
    ''' when the process runs elevated.
    ''' </summary>
    Private Sub MenuStripPostazioneInviaPostazioneA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniEsportaPostazioneInviaA.Click
        Dim Outlook As Object
        Dim MsgMail As Object
        Dim NomeFileAllegatoMail As String = ""
        Dim NomePostazione As String = ""
        Dim PuntatoreOggettoPostazione As PuntatoreOggettoPostazione

        '--------------------------------------------------------------------------------
        ' CONTROLLO PRIVILEGI 
        '--------------------------------------------------------------------------------

        If ModuliComuni_internal.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        '--------------------------------------------------------------------------------
        ' SALVA POSTAZIONE SU DISCO SU UN FILE TEMP 
        '--------------------------------------------------------------------------------
        PuntatoreOggettoPostazione = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoPostazione)

        ' The returned path becomes the attachment, and NomePostazione is then used in the mail
        ' subject.
        NomeFileAllegatoMail = ModuliComuni_internal.SalvaOggettoPostazioneXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoPostazione.SIDOrganizzazione, PuntatoreOggettoPostazione.SIDPostazione, NomePostazione)

        ' ora posso inviare la postazione come allegato con la mail
        ' il file ha estensione XML in modo da poter essere riaperto se lo esco dall'attachment delle mail

        Try
            'Open Outlook.
            Outlook = CreateObject("Outlook.application")
            Dim ifGraphicNumber As Short

            'Call GetNameSpace and pass it MAPI.
            ifGraphicNumber = CType(Val(Outlook.GetNameSpace("MAPI").Application.Version), Short)

            'Create your message.
            MsgMail = Outlook.createitem(0)
            MsgMail.Subject = My.Resources.Invio_postazione & ": " & NomePostazione
            MsgMail.Attachments.Add(NomeFileAllegatoMail, 1)
            ' Display opens the message in the mail client for the user to review and send; this
            ' code does not send it.
            MsgMail.Display()

        Catch ex As Exception
            ' Any failure while creating the COM object, the item or the attachment ends up here
            ' and is shown with the system message appended.
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Calls LeggiRigaTabellaPostazioni with the first selected row's index, then saves the query
    ''' through a file dialog. The helper receives the main query and count strings, both fallback
    ''' levels, an empty string, two False flags, two GUID_NULLO values and the window title twice.
    ''' </summary>
    Private Sub MenuStripPostazioniSalvaQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniEsportaQuerySalva.Click
        LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(0).Index)
        ModuliComuni_internal.SalvaQueryXMLConDialog300(NomeServer_internal, NomeDataBase_internal, _
                                                        VersioneDataBase_internal, TipoQuerySQL.ELENCO_POSTAZIONI, _
                                                        StringaQuerySQL_internal, StringaCountSQL_internal, _
                                                        StringaQuerySQLFallBackPrimoLivello_internal, StringaCountSQLFallBackPrimoLivello_internal, _
                                                        StringaQuerySQLFallBackSecondoLivello_internal, StringaCountSQLFallBackSecondoLivello_internal, _
                                                        "", False, False, _
                                                        GUID_NULLO, GUID_NULLO, _
                                                        TitoloFinestra_internal, TitoloFinestra_internal)
    End Sub

    ''' <summary>
    ''' Follows the same flow as the workstation mail item. It refuses when elevated, writes the
    ''' query to a temporary XML file, and opens a mail item with that file attached and the window
    ''' title in the subject.
    ''' </summary>
    Private Sub MenuStripPostazioneInviaQueryA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniEsportaQueryInviaA.Click
        Dim Outlook As Object
        Dim MsgMail As Object

        Dim NomeFileAllegatoMail As String = ""

        ' -------------------------------------------------------------------------------------------
        ' CONTROLLO PRIVILEGI 
        ' -------------------------------------------------------------------------------------------

        If ModuliComuni_internal.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        ' -------------------------------------------------------------------------------------------
        ' SALVA QUERY SU DISCO SU UN FILE TEMP 
        ' -------------------------------------------------------------------------------------------
        LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(0).Index)

        ' Unlike the save-to-file item, only the main query and count strings go to this helper;
        ' the fallback strings are not passed.
        NomeFileAllegatoMail = ModuliComuni_internal.SalvaQueryXMLPerAllegatoMail300(NomeServer_internal, _
                                                                                     NomeDataBase_internal, _
                                                                                     VersioneDataBase_internal, _
                                                                                     TipoQuerySQL.ELENCO_POSTAZIONI, _
                                                                                     StringaQuerySQL_internal, _
                                                                                     StringaCountSQL_internal, _
                                                                                     "", False, False, _
                                                                                     GUID_NULLO, GUID_NULLO, _
                                                                                     TitoloFinestra_internal, TitoloFinestra_internal)

        ' ora posso inviare la query come allegato con la mail
        ' il file ha estensione XML in modo da poter essere riaperto se lo esco dall'attachment delle mail

        Try
            'Open Outlook.
            Outlook = CreateObject("Outlook.application")
            Dim ifGraphicNumber As Short

            'Call GetNameSpace and pass it MAPI.
            ifGraphicNumber = CType(Val(Outlook.GetNameSpace("MAPI").Application.Version), Short)

            'Create your message.
            MsgMail = Outlook.createitem(0)
            MsgMail.Subject = My.Resources.Invio_query & ": " & TitoloFinestra_internal
            MsgMail.Attachments.Add(NomeFileAllegatoMail, 1)
            MsgMail.Display()

        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End Try
    End Sub
End Class

' Builds the right-click menu and the column-layout handling for the hardware grid of this form.
' When the menu opens, the Opening handler sets item captions from the size of the selection,
' shows up to fifteen remote-control entries for the first selected row, and then rebuilds the
' "merge with" and layout submenus through CaricaSottomenuUnisciCon and CaricaSottomenuLayouts.
' Layouts are stored as subkeys of one per-user registry key. The save handler writes a named
' layout through TabellaHardware_internal, the apply and delete handlers take the layout name from
' the clicked item's text, and a deletion rebuilds the layout submenus. The properties item opens
' the first selected row's hardware object in a modal editor.
Imports Microsoft.Web.Administration
Imports Microsoft.Win32
Imports LanleRix.StoredProcedures
Imports LanleRix.ConfigurazioneConnettore

Partial Public Class FormElencoHardwareEreditato350
    Inherits FormElencoHardwareEreditatoGenerico

    ''' <summary>
    ''' Runs each time the hardware context menu is about to show, so the captions and visibilities
    ''' below are recomputed from the current selection instead of being kept from the last opening.
    ''' With an empty grid only the first visibility block runs.
    ''' </summary>
    Private Sub ContextMenuStripHardware_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripHardware.Opening
        ' Counts how many remote-control entries end up visible; its only use is to decide whether
        ' the filler separator after them is shown.
        Dim g As Short = 0
        Dim ph As PuntatoreOggettoHardware
        Dim MessaggioErrore As String = ""

        ' The application configuration is read from the database at every opening. In the
        ' SMALLBUSINESS configuration the Apri item and its filler are hidden; in any other
        ' configuration both are shown again.
        If LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal) = ConfigurazioneLanleRix.SMALLBUSINESS Then
            MenuStripHardwareApriChiamata.Visible = False
            MenuStripHardwareFiller3.Visible = False
        Else
            MenuStripHardwareApriChiamata.Visible = True
            MenuStripHardwareFiller3.Visible = True
        End If

        ' Captions and submenus are rebuilt only when the grid has rows. With zero rows the menu
        ' keeps whatever captions and submenus it had after the previous opening.
        If GrigliaDatiVB.RowCount > 0 Then
            If GrigliaDatiVB.SelectedRows.Count > 0 Then
                ' Each row's Tag holds its PuntatoreOggettoHardware. Only the first selected row
                ' supplies the organization and hardware identifiers for the remote-control
                ' lookup, even when several rows are selected.
                ph = GrigliaDatiVB.SelectedRows(0).Tag
                ' Captions are built as verb, space, count, space, noun. With 3 selected rows this
                ' gives My.Resources.Estrai & " 3 " & the lowercased plural resource; with exactly
                ' 1 row the lowercased singular resource is used instead.
                MenuStripHardwareEstrai.Text = My.Resources.Estrai
                MenuStripHardwareEstrai.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "
                If GrigliaDatiVB.SelectedRows.Count > 1 Then
                    MenuStripHardwareEstrai.Text &= My.Resources.Elementi.ToLower
                Else
                    MenuStripHardwareEstrai.Text &= My.Resources.Elemento.ToLower
                End If

                MenuStripHardwareApriChiamata.Text = My.Resources.Apri
                MenuStripHardwareApriChiamata.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "
                If GrigliaDatiVB.SelectedRows.Count > 1 Then
                    MenuStripHardwareApriChiamata.Text &= My.Resources.Tickets.ToLower
                Else
                    MenuStripHardwareApriChiamata.Text &= My.Resources.Ticket.ToLower
                End If

                ' Unlike the two captions above, the move and unload captions append the noun
                ' resources without ToLower, so their case is whatever the resource holds.
                MenuStripHardwareTrasferisci.Text = My.Resources.Sposta
                MenuStripHardwareTrasferisci.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "
                If GrigliaDatiVB.SelectedRows.Count > 1 Then
                    MenuStripHardwareTrasferisci.Text &= My.Resources.oggetti
                Else
                    MenuStripHardwareTrasferisci.Text &= My.Resources.oggetto1
                End If

                MenuStripHardwareScarica.Text = My.Resources.Scarica
                MenuStripHardwareScarica.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "
                If GrigliaDatiVB.SelectedRows.Count > 1 Then
                    MenuStripHardwareScarica.Text &= My.Resources.oggetti
                Else
                    MenuStripHardwareScarica.Text &= My.Resources.oggetto1
                End If

                ' On a True result the remote-control submenu is shown and its slots are filled
                ' from ArrayControlliRemoti_public. On False the whole submenu is hidden, and
                ' MessaggioErrore is not shown to the user here.
                If FunzioniTabelle.CaricaValoriPerControlloRemoto350(
                        NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, ph.SIDOrganizzazione, ph.SIDHardware, MessaggioErrore) Then
                    MenuStripHardwareControlloRemoto.Visible = True
                    ' Each of the fifteen slots maps array index n to menu item n+1, so index 0
                    ' goes to Connessione01 and index 14 to Connessione15. A slot is shown, with
                    ' its title and the image from ImmagineMemoryStream, only when its executable
                    ' path is not blank after trimming and the entry is not flagged as deleted.
                    ' Otherwise it is hidden, so a slot left visible by an earlier opening is
                    ' cleared.
                    If Trim(ArrayControlliRemoti_public(0).PercorsoEseguibile) <> "" And Not ArrayControlliRemoti_public(0).OggettoEliminato Then
                        MenuStripHardwareControlloRemotoConnessione01.Text = ArrayControlliRemoti_public(0).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione01, ArrayControlliRemoti_public(0).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione01.Visible = True
                        g += 1S
                    Else
                        MenuStripHardwareControlloRemotoConnessione01.Visible = False
                    End If
                    If Trim(ArrayControlliRemoti_public(1).PercorsoEseguibile) <> "" And Not ArrayControlliRemoti_public(1).OggettoEliminato Then
                        MenuStripHardwareControlloRemotoConnessione02.Text = ArrayControlliRemoti_public(1).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione02, ArrayControlliRemoti_public(1).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione02.Visible = True
                        g += 1S
                    Else
                        MenuStripHardwareControlloRemotoConnessione02.Visible = False
                    End If
                    If Trim(ArrayControlliRemoti_public(2).PercorsoEseguibile) <> "" And Not ArrayControlliRemoti_public(2).OggettoEliminato Then
                        MenuStripHardwareControlloRemotoConnessione03.Text = ArrayControlliRemoti_public(2).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione03, ArrayControlliRemoti_public(2).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione03.Visible = True
                        g += 1S
                    Else
                        MenuStripHardwareControlloRemotoConnessione03.Visible = False
                    End If
                    If Trim(ArrayControlliRemoti_public(3).PercorsoEseguibile) <> "" And Not ArrayControlliRemoti_public(3).OggettoEliminato Then
                        MenuStripHardwareControlloRemotoConnessione04.Text = ArrayControlliRemoti_public(3).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione04, ArrayControlliRemoti_public(3).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione04.Visible = True
                        g += 1S
                    Else
                        MenuStripHardwareControlloRemotoConnessione04.Visible = False
                    End If
                    If Trim(ArrayControlliRemoti_public(4).PercorsoEseguibile) <> "" And Not ArrayControlliRemoti_public(4).OggettoEliminato Then
                        MenuStripHardwareControlloRemotoConnessione05.Text = ArrayControlliRemoti_public(4).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione05, ArrayControlliRemoti_public(4).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione05.Visible = True
                        g += 1S
                    Else
                        MenuStripHardwareControlloRemotoConnessione05.Visible = False
                    End If
                    If Trim(ArrayControlliRemoti_public(5).PercorsoEseguibile) <> "" And Not ArrayControlliRemoti_public(5).OggettoEliminato Then
                        MenuStripHardwareControlloRemotoConnessione06.Text = ArrayControlliRemoti_public(5).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione06, ArrayControlliRemoti_public(5).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione06.Visible = True
                        g += 1S
                    Else
                        MenuStripHardwareControlloRemotoConnessione06.Visible = False
                    End If
                    If Trim(ArrayControlliRemoti_public(6).PercorsoEseguibile) <> "" And Not ArrayControlliRemoti_public(6).OggettoEliminato Then
                        MenuStripHardwareControlloRemotoConnessione07.Text = ArrayControlliRemoti_public(6).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione07, ArrayControlliRemoti_public(6).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione07.Visible = True
                        g += 1S
                    Else
                        MenuStripHardwareControlloRemotoConnessione07.Visible = False
                    End If
                    If Trim(ArrayControlliRemoti_public(7).PercorsoEseguibile) <> "" And Not ArrayControlliRemoti_public(7).OggettoEliminato Then
                        MenuStripHardwareControlloRemotoConnessione08.Text = ArrayControlliRemoti_public(7).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione08, ArrayControlliRemoti_public(7).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione08.Visible = True
                        g += 1S
                    Else
                        MenuStripHardwareControlloRemotoConnessione08.Visible = False
                    End If
                    If Trim(ArrayControlliRemoti_public(8).PercorsoEseguibile) <> "" And Not ArrayControlliRemoti_public(8).OggettoEliminato Then
                        MenuStripHardwareControlloRemotoConnessione09.Text = ArrayControlliRemoti_public(8).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione09, ArrayControlliRemoti_public(8).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione09.Visible = True
                        g += 1S
                    Else
                        MenuStripHardwareControlloRemotoConnessione09.Visible = False
                    End If
                    If Trim(ArrayControlliRemoti_public(9).PercorsoEseguibile) <> "" And Not ArrayControlliRemoti_public(9).OggettoEliminato Then
                        MenuStripHardwareControlloRemotoConnessione10.Text = ArrayControlliRemoti_public(9).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione10, ArrayControlliRemoti_public(9).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione10.Visible = True
                        g += 1S
                    Else
                        MenuStripHardwareControlloRemotoConnessione10.Visible = False
                    End If
                    If Trim(ArrayControlliRemoti_public(10).PercorsoEseguibile) <> "" And Not ArrayControlliRemoti_public(10).OggettoEliminato Then
                        MenuStripHardwareControlloRemotoConnessione11.Text = ArrayControlliRemoti_public(10).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione11, ArrayControlliRemoti_public(10).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione11.Visible = True
                        g += 1S
                    Else
                        MenuStripHardwareControlloRemotoConnessione11.Visible = False
                    End If
                    If Trim(ArrayControlliRemoti_public(11).PercorsoEseguibile) <> "" And Not ArrayControlliRemoti_public(11).OggettoEliminato Then
                        MenuStripHardwareControlloRemotoConnessione12.Text = ArrayControlliRemoti_public(11).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione12, ArrayControlliRemoti_public(11).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione12.Visible = True
                        g += 1S
                    Else
                        MenuStripHardwareControlloRemotoConnessione12.Visible = False
                    End If
                    If Trim(ArrayControlliRemoti_public(12).PercorsoEseguibile) <> "" And Not ArrayControlliRemoti_public(12).OggettoEliminato Then
                        MenuStripHardwareControlloRemotoConnessione13.Text = ArrayControlliRemoti_public(12).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione13, ArrayControlliRemoti_public(12).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione13.Visible = True
                        g += 1S
                    Else
                        MenuStripHardwareControlloRemotoConnessione13.Visible = False
                    End If
                    If Trim(ArrayControlliRemoti_public(13).PercorsoEseguibile) <> "" And Not ArrayControlliRemoti_public(13).OggettoEliminato Then
                        MenuStripHardwareControlloRemotoConnessione14.Text = ArrayControlliRemoti_public(13).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione14, ArrayControlliRemoti_public(13).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione14.Visible = True
                        g += 1S
                    Else
                        MenuStripHardwareControlloRemotoConnessione14.Visible = False
                    End If
                    If Trim(ArrayControlliRemoti_public(14).PercorsoEseguibile) <> "" And Not ArrayControlliRemoti_public(14).OggettoEliminato Then
                        MenuStripHardwareControlloRemotoConnessione15.Text = ArrayControlliRemoti_public(14).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione15, ArrayControlliRemoti_public(14).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione15.Visible = True
                        g += 1S
                    Else
                        MenuStripHardwareControlloRemotoConnessione15.Visible = False
                    End If
                Else
                    MenuStripHardwareControlloRemoto.Visible = False
                End If
                ' With g at 0 the filler is hidden, so no empty separator appears. For example, if
                ' only entries 0 and 4 qualify, g is 2 and the filler shows. When the lookup
                ' returned False, g stays 0 and the filler is hidden along with the submenu.
                If g = 0 Then
                    MenuStripHardwareControlloRemotoFiller1.Visible = False
                Else
                    MenuStripHardwareControlloRemotoFiller1.Visible = True
                End If
            End If

            ' Both submenus are rebuilt at every opening that finds rows, even when none is
            ' selected, so they reflect the open windows and saved layouts as they are at that
            ' moment.
            CaricaSottomenuUnisciCon()
            CaricaSottomenuLayouts()
        End If

    End Sub


    ''' <summary>
    ''' Lists the other open MDI children that query the same server, database and query type, so
    ''' the user can pick one to merge with. Server and database names are compared after trimming
    ''' and upper-casing, so "srv1 " and "SRV1" match.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuUnisciCon()
        Dim PrimoLoop As Boolean = False
        Dim mchild As FormMDIChildGenerico
        Dim GenToolStripItem As ToolStripMenuItem

        ' The item starts disabled and is enabled only on the first match. Existing drop-down
        ' items are cleared only at that point, so with no match the old items remain but cannot
        ' be reached.
        MenuStripHardwareUnisciCon.Enabled = False
        For Each f As Form In FinestraMDIMain_global.MdiChildren
            mchild = f
            ' Windows are compared by handle so that this form never lists itself.
            If mchild.Handle <> Me.Handle Then
                If (mchild.NomeServer.Trim.ToUpper = NomeServer_internal.Trim.ToUpper) And (mchild.NomeDatabase.Trim.ToUpper = NomeDataBase_internal.Trim.ToUpper) And (mchild.TipoQuery = TipoQuerySQL_internal) Then
                    If PrimoLoop = False Then
                        PrimoLoop = True
                        MenuStripHardwareUnisciCon.Enabled = True
                        MenuStripHardwareUnisciCon.DropDownItems.Clear()
                    End If
                    GenToolStripItem = MenuStripHardwareUnisciCon.DropDownItems.Add(mchild.Text)
                    ' The child's window handle is stored in Tag so the click handler can tell
                    ' which window was chosen; the caption is only the window text, which may be
                    ' the same for two windows.
                    GenToolStripItem.Tag = mchild.Handle
                    AddHandler GenToolStripItem.Click, AddressOf MenuUnisciCon_Click
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the Apply and Delete layout submenus from the subkey names under the per-user
    ''' Layouts registry key, where each subkey is one saved layout. Both submenus are disabled when
    ''' the key is missing or has no subkeys.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuLayouts()
        Dim myRegistry As Microsoft.Win32.RegistryKey

        ' The key is opened writable. When it does not exist, OpenSubKey returns Nothing and the
        ' outer Else disables both submenus.
        myRegistry = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaHardware\Layouts", True)
        If Not myRegistry Is Nothing Then
            If myRegistry.GetSubKeyNames.Length > 0 Then
                MenuStripHardwareColonneLayoutApplica.Enabled = True
                MenuStripHardwareColonneLayoutElimina.Enabled = True
                MenuStripHardwareColonneLayoutApplica.DropDownItems.Clear()
                For Each Cartella As String In myRegistry.GetSubKeyNames
                    ' The item caption is the subkey name, and the click handlers read it back
                    ' from sender.text, so the caption must stay exactly the registry name. Items
                    ' are cleared before being added again, so handlers never pile up on old
                    ' items.
                    AddHandler MenuStripHardwareColonneLayoutApplica.DropDownItems.Add(Cartella).Click, AddressOf MenuLayoutApplica_Click
                Next
                MenuStripHardwareColonneLayoutElimina.DropDownItems.Clear()
                For Each Cartella As String In myRegistry.GetSubKeyNames
                    AddHandler MenuStripHardwareColonneLayoutElimina.DropDownItems.Add(Cartella).Click, AddressOf MenuLayoutElimina_Click
                Next
            Else
                MenuStripHardwareColonneLayoutApplica.Enabled = False
                MenuStripHardwareColonneLayoutElimina.Enabled = False
            End If
            ' Closed here only on the path where the key was actually opened.
            myRegistry.Close()
        Else
            MenuStripHardwareColonneLayoutApplica.Enabled = False
            MenuStripHardwareColonneLayoutElimina.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Asks for a layout name and asks for confirmation when TabellaHardware_internal already has a
    ''' layout of that name. It then writes both the visible-columns and the column-order keys under
    ''' that name.
    ''' </summary>
    Private Sub MenuStripHardwareLayoutSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareColonneLayoutSalva.Click
        Dim f As New FormInserimentoNomeLayout
        Dim NomeLayout As String = ""
        Dim Risultato As DialogResult

        If f.ShowDialogConDati(NomeLayout) = Windows.Forms.DialogResult.OK Then
            If TabellaHardware_internal.LayoutGiàPresente(NomeLayout) = True Then
                Risultato =
                    MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, vbYesNo + vbQuestion,
                            My.Resources.Attenzione)
            Else
                ' A new name needs no confirmation, so the result is set to Yes directly.
                ' Comparing the MsgBox result with DialogResult.Yes works because MsgBoxResult.Yes
                ' and DialogResult.Yes share the value 6.
                Risultato = Windows.Forms.DialogResult.Yes
            End If

            If Risultato = Windows.Forms.DialogResult.Yes Then
                ' Both keys are written together so that applying the layout later restores column
                ' visibility and column order as one set.
                TabellaHardware_internal.ScriviChiaveMostraColonne(NomeLayout)
                TabellaHardware_internal.ScriviChiaveOrdineColonne(NomeLayout)
                MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, vbInformation + vbOKOnly,
                        My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the layout named by the clicked item's caption after the user confirms. Both column
    ''' keys are read before AggiungiTestataTabellaHardware, so the header is rebuilt only after the
    ''' layout values are loaded; the table is then reloaded asynchronously.
    ''' </summary>
    Private Sub MenuLayoutApplica_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim NomeLayout As String = sender.text

        If _
            MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, vbQuestion + vbYesNo,
                    My.Resources.Attenzione) = MsgBoxResult.Yes Then
            TabellaHardware_internal.LeggiChiaveMostraColonne(NomeLayout)
            TabellaHardware_internal.LeggiChiaveOrdineColonne(NomeLayout)
            AggiungiTestataTabellaHardware()
            CaricaTabellaHardwareAsincrona()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the registry subkey named by the clicked item's caption, together with any subkeys
    ''' beneath it, after the user confirms. If DeleteSubKeyTree throws, the exception text is shown
    ''' and LayoutEliminatoCorrettamente is set to True, which skips the success message and the
    ''' submenu rebuild. Otherwise the success message appears and CaricaSottomenuLayouts rebuilds
    ''' both layout submenus, so the deleted name disappears from them.
    ''' </summary>
    Public Sub MenuLayoutElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim myRegistry As Microsoft.Win32.RegistryKey
        Dim NomeLayout As String = sender.text
        Dim LayoutEliminatoCorrettamente As Boolean = False

        If _
            MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, vbQuestion + vbYesNo, My.Resources.Attenzione) =
            MsgBoxResult.Yes Then
            myRegistry = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaHardware\Layouts", True)
            If myRegistry IsNot Nothing Then
                Try
                    myRegistry.DeleteSubKeyTree(NomeLayout)
                Catch ex As Exception
                    LayoutEliminatoCorrettamente = True
                    MsgBox(ex.Message, vbCritical + vbOKOnly, My.Resources.Attenzione)
                End Try
                ' Closed after the Try block on both the success path and the exception path.
                myRegistry.Close()
            End If
            If Not LayoutEliminatoCorrettamente Then
                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, vbExclamation + vbOKOnly,
                        My.Resources.Attenzione)
                CaricaSottomenuLayouts()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the first selected row's hardware object. With no selected row nothing happens; with
    ''' several selected rows only the first is used.
    ''' </summary>
    Private Sub MenuStripHardwareProprietà_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareProprietà.Click
        Dim ph As PuntatoreOggettoHardware

        If GrigliaDatiVB.SelectedRows.Count > 0 Then
            ph = GrigliaDatiVB.SelectedRows(0).Tag
            MostraOggettoHardware(ph.SIDOrganizzazione, ph.SIDHardware)
        End If
    End Sub

    ''' <summary>
    ''' Shows the modal hardware editor for the given organization and hardware identifiers and
    ''' passes it the grid and this form. The main MDI window shows the wait cursor from the moment
    ''' the editor is created until ShowDialogConDati returns.
    ''' </summary>
    Private Sub MostraOggettoHardware(ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid)
        FinestraMDIMain_global.Cursor = Cursors.WaitCursor
        Dim wndForm As New FormModificaHardware350
        wndForm.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal,
                                    ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, GrigliaDatiVB, Me)
        FinestraMDIMain_global.Cursor = Cursors.Default
    End Sub

End Class

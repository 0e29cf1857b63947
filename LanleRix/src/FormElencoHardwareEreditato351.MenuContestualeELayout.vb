' Drives the hardware grid's context menu for this form. Each time the menu opens, it sets item
' captions from the selection count, shows one remote-control entry per usable slot, and rebuilds
' the "merge with" and layout submenus. Layouts are subkeys of a per-user registry key:
' CaricaSottomenuLayouts lists them into the apply and delete submenus, and the click handlers
' read the chosen name back from the clicked item's text. Saving writes column visibility and
' order through TabellaHardware_internal; applying reads them back, rebuilds the header and
' reloads the table. The properties item opens a modal edit dialog for the first selected row's
' hardware object.
Imports LanleRix.Laboratorio
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms

Partial Public Class FormElencoHardwareEreditato351

    Inherits FormElencoHardwareEreditatoGenerico


    ''' <summary>
    ''' Gestisce l'apertura del menu contestuale per gestire la visibilità delle varie sezioni
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>In base al tipo di apertura potrebbe non permettere l'utilizzo di alcune funzioni</remarks>
    Private Sub ContextMenuStripHardware_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripHardware.Opening

        ' Counts the remote-control items made visible in this opening; it decides whether the
        ' separator below the remote-control items is shown, so it must start at zero each time.
        Dim NumeroConnessioneRemota As Int16 = 0
        Dim PuntatoreOggComp As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        ' Passed to CaricaValoriPerControlloRemoto350 together with the selected object's
        ' organization and hardware GUIDs; it is not read again in this method.
        Dim TestoInfoSic As String = ""

        ' The call-opening item and its separator depend only on the application configuration,
        ' not on the selection. The SMALLBUSINESS configuration hides both, and every other
        ' configuration shows them.
        If LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal) = ConfigurazioneLanleRix.SMALLBUSINESS Then
            MenuStripHardwareApriChiamata.Visible = False
            MenuStripHardwareFiller3.Visible = False
        Else
            MenuStripHardwareApriChiamata.Visible = True
            MenuStripHardwareFiller3.Visible = True
        End If

        'Controllo se c'è almeno una riga 
        If GrigliaDatiVB.RowCount > 0 Then

            'Verifico se c'è almeno un elemento selezionato
            If GrigliaDatiVB.SelectedRows.Count > 0 Then
                ' Only the first selected row supplies the object used for the remote-control
                ' lookup, even when several rows are selected. Its Tag must hold a
                ' PuntatoreOggettoHardware, or this assignment fails.
                PuntatoreOggComp = GrigliaDatiVB.SelectedRows(0).Tag

                'Trasformare la linguistica del testo del menu
                MenuStripHardwareEstrai.Text = My.Resources.Resources.Estrai
                ' Each caption is built as a resource word, a space, the selected row count and
                ' another space, then a singular or plural noun. For example, 3 selected rows
                ' choose the plural resource and 1 row the singular, lowercased here.
                MenuStripHardwareEstrai.Text &= " " & CStr(GrigliaDatiVB.SelectedRows.Count) & " "
                If GrigliaDatiVB.SelectedRows.Count > 1 Then
                    MenuStripHardwareEstrai.Text &= My.Resources.Resources.Elementi.ToLower
                Else
                    MenuStripHardwareEstrai.Text &= My.Resources.Resources.Elemento.ToLower
                End If

                ' Same caption pattern for the call-opening item, using the plural noun for more
                ' than one row; the item is still hidden under SMALLBUSINESS.
                MenuStripHardwareApriChiamata.Text = My.Resources.Resources.Apri
                MenuStripHardwareApriChiamata.Text &= " " & CStr(GrigliaDatiVB.SelectedRows.Count) & " "
                If GrigliaDatiVB.SelectedRows.Count > 1 Then
                    MenuStripHardwareApriChiamata.Text &= My.Resources.Resources.Tickets.ToLower
                Else
                    MenuStripHardwareApriChiamata.Text &= My.Resources.Resources.Ticket.ToLower
                End If

                ' Move and discharge captions follow the same count rule, but the oggetti/oggetto1
                ' resources are appended as stored, without ToLower.
                MenuStripHardwareTrasferisci.Text = My.Resources.Resources.Sposta
                MenuStripHardwareTrasferisci.Text &= " " & CStr(GrigliaDatiVB.SelectedRows.Count) & " "
                If GrigliaDatiVB.SelectedRows.Count > 1 Then
                    MenuStripHardwareTrasferisci.Text &= My.Resources.Resources.oggetti
                Else
                    MenuStripHardwareTrasferisci.Text &= My.Resources.Resources.oggetto1
                End If

                MenuStripHardwareScarica.Text = My.Resources.Resources.Scarica
                MenuStripHardwareScarica.Text &= " " & CStr(GrigliaDatiVB.SelectedRows.Count) & " "
                If GrigliaDatiVB.SelectedRows.Count > 1 Then
                    MenuStripHardwareScarica.Text &= My.Resources.Resources.oggetti
                Else
                    MenuStripHardwareScarica.Text &= My.Resources.Resources.oggetto1
                End If

                'Controllo se c'è almeno un controllo remoto da eseguire
                If CaricaValoriPerControlloRemoto350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggComp.SIDOrganizzazione, PuntatoreOggComp.SIDHardware, TestoInfoSic) Then
                    'Disabilitare tutti i menu non necessari del controllo remoto
                    MenuStripHardwareControlloRemoto.Visible = True
                    ' Slots 0 to 14 of ArrayControlliRemoti_public map one-to-one onto the fixed
                    ' items Connessione01 to Connessione15. A slot gets an item only when its
                    ' executable path is non-blank after trimming and the entry is not marked
                    ' deleted; otherwise the item is hidden, so items left over from an earlier
                    ' opening do not stay visible.
                    If Trim(ArrayControlliRemoti_public(0).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(0).OggettoEliminato = False Then
                        MenuStripHardwareControlloRemotoConnessione01.Text = ArrayControlliRemoti_public(0).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione01, ArrayControlliRemoti_public(0).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione01.Visible = True
                        ' Incremented once per shown slot. For example, usable slots 0 and 3 give
                        ' a count of 2, and the separator is then shown.
                        NumeroConnessioneRemota = NumeroConnessioneRemota + 1
                    Else
                        MenuStripHardwareControlloRemotoConnessione01.Visible = False
                    End If

                    ' The second slot follows the same test; each visible item also gets the
                    ' slot's title and image.
                    If Trim(ArrayControlliRemoti_public(1).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(1).OggettoEliminato = False Then
                        MenuStripHardwareControlloRemotoConnessione02.Text = ArrayControlliRemoti_public(1).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione02, ArrayControlliRemoti_public(1).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione02.Visible = True
                        NumeroConnessioneRemota = NumeroConnessioneRemota + 1
                    Else
                        MenuStripHardwareControlloRemotoConnessione02.Visible = False
                    End If

                    If Trim(ArrayControlliRemoti_public(2).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(2).OggettoEliminato = False Then
                        MenuStripHardwareControlloRemotoConnessione03.Text = ArrayControlliRemoti_public(2).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione03, ArrayControlliRemoti_public(2).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione03.Visible = True
                        NumeroConnessioneRemota = NumeroConnessioneRemota + 1
                    Else
                        MenuStripHardwareControlloRemotoConnessione03.Visible = False
                    End If

                    If Trim(ArrayControlliRemoti_public(3).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(3).OggettoEliminato = False Then
                        MenuStripHardwareControlloRemotoConnessione04.Text = ArrayControlliRemoti_public(3).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione04, ArrayControlliRemoti_public(3).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione04.Visible = True
                        NumeroConnessioneRemota = NumeroConnessioneRemota + 1
                    Else
                        MenuStripHardwareControlloRemotoConnessione04.Visible = False
                    End If

                    If Trim(ArrayControlliRemoti_public(4).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(4).OggettoEliminato = False Then
                        MenuStripHardwareControlloRemotoConnessione05.Text = ArrayControlliRemoti_public(4).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione05, ArrayControlliRemoti_public(4).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione05.Visible = True
                        NumeroConnessioneRemota = NumeroConnessioneRemota + 1
                    Else
                        MenuStripHardwareControlloRemotoConnessione05.Visible = False

                    End If

                    ' From here the pattern repeats unchanged; adding a slot needs both a new menu
                    ' item and a new block with the next array index.
                    If Trim(ArrayControlliRemoti_public(5).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(5).OggettoEliminato = False Then
                        MenuStripHardwareControlloRemotoConnessione06.Text = ArrayControlliRemoti_public(5).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione06, ArrayControlliRemoti_public(5).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione06.Visible = True
                        NumeroConnessioneRemota = NumeroConnessioneRemota + 1
                    Else
                        MenuStripHardwareControlloRemotoConnessione06.Visible = False
                    End If

                    If Trim(ArrayControlliRemoti_public(6).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(6).OggettoEliminato = False Then
                        MenuStripHardwareControlloRemotoConnessione07.Text = ArrayControlliRemoti_public(6).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione07, ArrayControlliRemoti_public(6).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione07.Visible = True
                        NumeroConnessioneRemota = NumeroConnessioneRemota + 1
                    Else
                        MenuStripHardwareControlloRemotoConnessione07.Visible = False
                    End If

                    If Trim(ArrayControlliRemoti_public(7).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(7).OggettoEliminato = False Then
                        MenuStripHardwareControlloRemotoConnessione08.Text = ArrayControlliRemoti_public(7).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione08, ArrayControlliRemoti_public(7).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione08.Visible = True
                        NumeroConnessioneRemota = NumeroConnessioneRemota + 1
                    Else
                        MenuStripHardwareControlloRemotoConnessione08.Visible = False
                    End If

                    If Trim(ArrayControlliRemoti_public(8).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(8).OggettoEliminato = False Then
                        MenuStripHardwareControlloRemotoConnessione09.Text = ArrayControlliRemoti_public(8).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione09, ArrayControlliRemoti_public(8).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione09.Visible = True
                        NumeroConnessioneRemota = NumeroConnessioneRemota + 1
                    Else
                        MenuStripHardwareControlloRemotoConnessione09.Visible = False
                    End If

                    If Trim(ArrayControlliRemoti_public(9).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(9).OggettoEliminato = False Then
                        MenuStripHardwareControlloRemotoConnessione10.Text = ArrayControlliRemoti_public(9).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione10, ArrayControlliRemoti_public(9).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione10.Visible = True
                        NumeroConnessioneRemota = NumeroConnessioneRemota + 1
                    Else
                        MenuStripHardwareControlloRemotoConnessione10.Visible = False
                    End If
                    ' Slots 10 to 14 close the fixed set of fifteen items; the array must hold at
                    ' least fifteen entries, or these indexes fail.
                    If Trim(ArrayControlliRemoti_public(10).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(10).OggettoEliminato = False Then
                        MenuStripHardwareControlloRemotoConnessione11.Text = ArrayControlliRemoti_public(10).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione11, ArrayControlliRemoti_public(10).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione11.Visible = True
                        NumeroConnessioneRemota = NumeroConnessioneRemota + 1
                    Else
                        MenuStripHardwareControlloRemotoConnessione11.Visible = False
                    End If
                    If Trim(ArrayControlliRemoti_public(11).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(11).OggettoEliminato = False Then
                        MenuStripHardwareControlloRemotoConnessione12.Text = ArrayControlliRemoti_public(11).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione12, ArrayControlliRemoti_public(11).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione12.Visible = True
                        NumeroConnessioneRemota = NumeroConnessioneRemota + 1
                    Else
                        MenuStripHardwareControlloRemotoConnessione12.Visible = False
                    End If
                    If Trim(ArrayControlliRemoti_public(12).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(12).OggettoEliminato = False Then
                        MenuStripHardwareControlloRemotoConnessione13.Text = ArrayControlliRemoti_public(12).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione13, ArrayControlliRemoti_public(12).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione13.Visible = True
                        NumeroConnessioneRemota = NumeroConnessioneRemota + 1
                    Else
                        MenuStripHardwareControlloRemotoConnessione13.Visible = False
                    End If
                    If Trim(ArrayControlliRemoti_public(13).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(13).OggettoEliminato = False Then
                        MenuStripHardwareControlloRemotoConnessione14.Text = ArrayControlliRemoti_public(13).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione14, ArrayControlliRemoti_public(13).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione14.Visible = True
                        NumeroConnessioneRemota = NumeroConnessioneRemota + 1
                    Else
                        MenuStripHardwareControlloRemotoConnessione14.Visible = False
                    End If
                    If Trim(ArrayControlliRemoti_public(14).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(14).OggettoEliminato = False Then
                        MenuStripHardwareControlloRemotoConnessione15.Text = ArrayControlliRemoti_public(14).TitoloControllo
                        SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione15, ArrayControlliRemoti_public(14).ImmagineMemoryStream)
                        MenuStripHardwareControlloRemotoConnessione15.Visible = True
                        NumeroConnessioneRemota = NumeroConnessioneRemota + 1
                    Else
                        MenuStripHardwareControlloRemotoConnessione15.Visible = False
                    End If

                Else ' Non c'è il controllo remoto connesso
                    ' When no remote control is found, the whole submenu is hidden and the count
                    ' stays zero, so the separator below is hidden too.
                    MenuStripHardwareControlloRemoto.Visible = False
                End If

                ' This separator update runs only when at least one row is selected; with rows but
                ' no selection, its visibility stays as last set.
                If NumeroConnessioneRemota = 0 Then
                    MenuStripHardwareControlloRemotoFiller1.Visible = False
                Else
                    MenuStripHardwareControlloRemotoFiller1.Visible = True
                End If
            End If

            'Carica il sottomenu con le connessioni da unier
            CaricaSottomenuUnisciCon()
            ' Both submenus are rebuilt on every opening while the grid has rows, so they reflect
            ' windows and layouts created since the last opening.
            CaricaSottomenuLayouts()
        End If
    End Sub

    ''' <summary>
    ''' Lists the other MDI child windows that show the same data, so the user can merge with one of
    ''' them. Each match becomes a drop-down item that carries the target window's handle.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuUnisciCon()

        Dim LogiXCTForm As FormMDIChildGenerico
        Dim PresentiAltreFinestre As Boolean = False

        ' The parent item starts disabled and is enabled only when a match is found, so with no
        ' matching window it stays disabled even if old drop-down items remain.
        MenuStripHardwareUnisciCon.Enabled = False
        ' Every MDI child is read as a FormMDIChildGenerico to access its server, database and
        ' query type.
        For Each LogiXCTForm In ModuloInizio.FinestraMDIMain_global.MdiChildren
            If LogiXCTForm.Handle <> Me.Handle Then
                ' The current form is skipped by handle. A match needs the same server and
                ' database, compared after trimming and uppercasing, and the same query type: "
                ' srv " matches "SRV", but a different TipoQuery does not.
                If LogiXCTForm.NomeServer.Trim.ToUpper = NomeServer_internal.Trim.ToUpper _
                    And LogiXCTForm.NomeDatabase.Trim.ToUpper = NomeDataBase_internal.Trim.ToUpper _
                    And LogiXCTForm.TipoQuery = TipoQuerySQL_internal Then
                    ' The drop-down is cleared only on the first match, so the matches found in
                    ' this pass replace the previous list rather than adding to it.
                    If PresentiAltreFinestre = False Then
                        PresentiAltreFinestre = True
                        MenuStripHardwareUnisciCon.Enabled = True
                        MenuStripHardwareUnisciCon.DropDownItems.Clear()
                    End If
                    Dim NuovoElementoMenu As ToolStripMenuItem = MenuStripHardwareUnisciCon.DropDownItems.Add(LogiXCTForm.Text)
                    ' MenuUnisciCon_Click can find the target window from this stored handle; the
                    ' item caption is the window's title.
                    NuovoElementoMenu.Tag = LogiXCTForm.Handle
                    AddHandler NuovoElementoMenu.Click, AddressOf MenuUnisciCon_Click
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills the apply and delete submenus with the saved layout names, taken from the subkeys of
    ''' the per-user Layouts key.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuLayouts()

        Dim RegistroWindows As Microsoft.Win32.RegistryKey
        Dim ElementiRegistro() As String

        ' Opened with write access. When the key does not exist the result is Nothing, and both
        ' submenus are disabled.
        RegistroWindows = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaHardware\Layouts", True)
        If RegistroWindows Is Nothing = False Then

            'Verifico se ci sono delle chiavi salvate
            ElementiRegistro = RegistroWindows.GetSubKeyNames()
            ' The key is closed as soon as the names are read; later clicks reopen it when needed.
            RegistroWindows.Close()
            ' Zero subkeys disables both submenus, as a missing key does.
            If ElementiRegistro.Length > 0 Then

                'Abilito i pulsanti di applicazione
                MenuStripHardwareColonneLayoutApplica.Enabled = True
                MenuStripHardwareColonneLayoutElimina.Enabled = True


                'Carico l'elenco delle configurazioni salvate
                MenuStripHardwareColonneLayoutApplica.DropDownItems.Clear()
                ' Each subkey name is used as the item caption. MenuLayoutApplica_Click and
                ' MenuLayoutElimina_Click read it back through sender.text, so the caption must
                ' stay equal to the subkey name.
                For Each stringa In ElementiRegistro
                    Dim NewMenuItem As ToolStripMenuItem = MenuStripHardwareColonneLayoutApplica.DropDownItems.Add(stringa)
                    AddHandler NewMenuItem.Click, AddressOf MenuLayoutApplica_Click
                Next

                'Carico l'elenco delle configurazioni salvate
                MenuStripHardwareColonneLayoutElimina.DropDownItems.Clear()
                ' The delete submenu gets the same names in the same order, each wired to the
                ' delete handler.
                For Each stringa In ElementiRegistro
                    Dim NewMenuItem As ToolStripMenuItem = MenuStripHardwareColonneLayoutElimina.DropDownItems.Add(stringa)
                    AddHandler NewMenuItem.Click, AddressOf MenuLayoutElimina_Click
                Next


            Else
                'Non sono presenti chiavi nel registro windows
                MenuStripHardwareColonneLayoutApplica.Enabled = False
                MenuStripHardwareColonneLayoutElimina.Enabled = False
            End If

        Else
            ' Missing Layouts key: nothing to apply or delete.
            MenuStripHardwareColonneLayoutApplica.Enabled = False
            MenuStripHardwareColonneLayoutElimina.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Saves the current column visibility and order under a name chosen in
    ''' FormInserimentoNomeLayout, asking for confirmation before overwriting an existing layout.
    ''' </summary>
    Private Sub MenuStripHardwareLayoutSalva_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripHardwareColonneLayoutSalva.Click
        Dim FormNomeLayout As New FormInserimentoNomeLayout
        Dim NomeLayoutRet As String = ""
        Dim SovrascriviLayoutRet As DialogResult

        ' Nothing is saved unless the dialog returns OK; NomeLayoutRet, passed to the dialog call,
        ' supplies the layout name used from here on.
        If FormNomeLayout.ShowDialogConDati(NomeLayoutRet) = DialogResult.OK Then
            If TabellaHardware_internal.LayoutGiàPresente(NomeLayoutRet) Then
                SovrascriviLayoutRet = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
            Else
                ' A new name counts as confirmed, so it is written without a question.
                SovrascriviLayoutRet = DialogResult.Yes
            End If
            If SovrascriviLayoutRet = Windows.Forms.DialogResult.Yes Then
                ' Visibility is written before order, both under the same layout name; applying
                ' the layout reads them back in that order.
                TabellaHardware_internal.ScriviChiaveMostraColonne(NomeLayoutRet)
                TabellaHardware_internal.ScriviChiaveOrdineColonne(NomeLayoutRet)
                MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Makes the clicked layout the current column setup after confirmation, then redraws the grid
    ''' from it.
    ''' </summary>
    Private Sub MenuLayoutApplica_Click(sender As Object, e As System.EventArgs)
        ' The layout name comes from the clicked item's caption, as set by CaricaSottomenuLayouts.
        Dim layout As String = sender.text

        If MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' Both keys are read before the header is rebuilt, so AggiungiTestataTabellaHardware
            ' works from the newly loaded visibility and order.
            TabellaHardware_internal.LeggiChiaveMostraColonne(layout)
            TabellaHardware_internal.LeggiChiaveOrdineColonne(layout)
            ' The header is rebuilt first and then the data is reloaded, so rows are loaded
            ' against the new columns.
            AggiungiTestataTabellaHardware()
            CaricaTabellaHardwareAsincrona()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the clicked layout's registry subtree after confirmation, then refreshes the layout
    ''' submenus.
    ''' </summary>
    Public Sub MenuLayoutElimina_Click(sender As Object, e As System.EventArgs)
        Dim RegistroWindows As Microsoft.Win32.RegistryKey
        Dim Layout As String = sender.text
        Dim ErroreEliminazione As Boolean = False

        If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' The Layouts key is reopened with write access because the listing in
            ' CaricaSottomenuLayouts closed its own handle.
            RegistroWindows = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaHardware\Layouts", True)
            If RegistroWindows Is Nothing = False Then
                Try
                    ' DeleteSubKeyTree removes the layout subkey and everything under it; an error
                    ' such as a missing subkey is shown and ends in no reload.
                    RegistroWindows.DeleteSubKeyTree(Layout)

                Catch ex As Exception
                    ' The flag blocks the success message and the menu reload; the key is still
                    ' closed after the Try block.
                    ErroreEliminazione = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                RegistroWindows.Close()
            End If

            ' The flag starts False and is set only in the Catch, so when the Layouts key cannot
            ' be opened this branch still runs.
            If ErroreEliminazione = False Then
                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                'Ricaricare le voci di menu
                CaricaSottomenuLayouts()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Opens the property dialog for the hardware object in the first selected row; nothing happens
    ''' when no row is selected.
    ''' </summary>
    Private Sub MenuStripHardwareProprietà_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripHardwareProprietà.Click
        Dim PuntatoreOggFisico As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        'Ricavare l'oggetto che ha provocato l'apertura della finestra
        If GrigliaDatiVB.SelectedRows.Count = 0 Then Exit Sub
        ' As on menu opening, the row's Tag must hold a PuntatoreOggettoHardware; its two GUIDs
        ' identify the object.
        PuntatoreOggFisico = GrigliaDatiVB.SelectedRows(0).Tag

        MostraOggettoHardware(PuntatoreOggFisico.SIDOrganizzazione, PuntatoreOggFisico.SIDHardware)

    End Sub

    ''' <summary>
    ''' Shows FormModificaHardware351 modally for one hardware object, passing the connection, query
    ''' type, grid and this form to the dialog.
    ''' </summary>
    Private Sub MostraOggettoHardware(ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid)
        Dim FormModificaHardware As FormModificaHardware351

        ' The wait cursor is set on the main MDI window, not on this form, before the dialog is
        ' created and shown.
        ModuloInizio.FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor
        FormModificaHardware = New FormModificaHardware351
        ' ShowDialogConDati blocks until the dialog closes, so the cursor reset below runs only
        ' afterwards.
        FormModificaHardware.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, TipoQuerySQL_internal, SIDOrganizzazione, SIDHardware, GrigliaDatiVB, Me)
        ModuloInizio.FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

End Class

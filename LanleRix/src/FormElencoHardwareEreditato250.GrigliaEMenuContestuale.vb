' Handles mouse events on the hardware grid and builds its context menu, so that each menu item is
' enabled, labelled and shown according to the clicked row, how many rows are selected and the
' application configuration. The cell and double-click handlers copy SIDHardware and
' SIDOrganizzazione from the clicked row's Tag into form-level fields. The context menu's Opening
' handler later reads those fields to load the remote-control entries for that object, so the
' fields hold whichever row was clicked last. Column reordering writes every column's display
' position through TabellaHardwareInterno. Saving a layout stores the column visibility and order
' under a chosen name in TabellaHardwareInterno. Saved layouts are read back as registry subkeys,
' and the Apply and Delete submenus are rebuilt each time the menu opens.
Imports Microsoft.Win32
Imports LanleRix.StoredProcedures
Imports System.ComponentModel

Partial Public Class FormElencoHardwareEreditato250
    Inherits FormElencoHardwareEreditatoGenerico

    ''' <summary>
    ''' Runs the base handling first, then opens FormModificaHardware250 only for data rows. A
    ''' double-click on the column header gives RowIndex -1, so nothing more happens. The dialog
    ''' receives the connection settings, the hardware SID of the clicked row, the grid and this
    ''' form.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)
        Dim FormProprietà As New FormModificaHardware250()
        If e.RowIndex >= 0 Then
            Dim Puntatore250 As PuntatoreOggettoHardware
            ' Takes the object from the double-clicked row, made the only selected one since the
            ' dialog refreshes and moves from the first selected row. Every data row's Tag must
            ' hold a PuntatoreOggettoHardware for this assignment to succeed.
            GrigliaDatiVB.ClearSelection()
            GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            Puntatore250 = GrigliaDatiVB.Rows(e.RowIndex).Tag
            'Global
            SIDHardware = Puntatore250.SIDHardware
            SIDOrganizzazione = Puntatore250.SIDOrganizzazione
            ' ShowDialogConDati is given the SIDHardware just assigned above, so the two
            ' assignments must come before this call.
            FormProprietà.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDHardware, GrigliaDatiVB, Me)
        End If
    End Sub

    ''' <summary>
    ''' GetChildAtPoint finds a child control of the grid, not a cell, at the mouse position. When
    ''' no child control is there, every item tied to a specific object is disabled, together with
    ''' the export and remote-control entries.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)
        'Controllo per il menu contestuale
        'Apro la connessione al database
        Dim SchedeProtectedSP250 As New SP(ConnectionTimeOut_internal)
        ' e.X and e.Y are already relative to the grid, so the point can be passed to
        ' GetChildAtPoint without conversion.
        Dim Punto As New Point
        Punto.X = e.X
        Punto.Y = e.Y
        Dim ControlloGriglia As Control = Nothing
        ControlloGriglia = GrigliaDatiVB.GetChildAtPoint(Punto)
        If IsNothing(ControlloGriglia) Then
            MenuStripHardwareProprietà.Enabled = False
            MenuStripHardwareTrova.Enabled = False
            MenuStripHardwareControlloRemoto.Enabled = False
            MenuStripHardwareControlloRemotoTelnet.Enabled = False
            MenuStripHardwareControlloRemotoHTTP.Enabled = False
            MenuStripHardwareControlloRemotoHTTPS.Enabled = False
            MenuStripHardwareControlloRemotoFTP.Enabled = False
            MenuStripHardwareControlloRemotoPING.Enabled = False
            MenuStripHardwareControlloRemotoConnessione01.Enabled = False
            MenuStripHardwareControlloRemotoConnessione02.Enabled = False
            MenuStripHardwareControlloRemotoConnessione03.Enabled = False
            MenuStripHardwareControlloRemotoConnessione04.Enabled = False
            MenuStripHardwareControlloRemotoConnessione05.Enabled = False
            MenuStripHardwareControlloRemotoConnessione06.Enabled = False
            MenuStripHardwareControlloRemotoConnessione07.Enabled = False
            MenuStripHardwareControlloRemotoConnessione08.Enabled = False
            MenuStripHardwareControlloRemotoConnessione09.Enabled = False
            MenuStripHardwareControlloRemotoConnessione10.Enabled = False
            MenuStripHardwareControlloRemotoConnessione11.Enabled = False
            MenuStripHardwareControlloRemotoConnessione12.Enabled = False
            MenuStripHardwareEsporta.Enabled = False
            MenuStripHardwareEsportaOggetto.Enabled = False
            MenuStripHardwareEsportaOggettoSalva.Enabled = False
            MenuStripHardwareEsportaOggettoInviaA.Enabled = False
            MenuStripHardwareEsportaQuery.Enabled = False
            MenuStripHardwareEsportaQuerySalva.Enabled = False
            MenuStripHardwareEsportaQueryInviaA.Enabled = False
            ' Refresh, columns and all three layout items stay enabled in this branch, unlike
            ' every object-related item above.
            MenuStripHardwareAggiorna.Enabled = True
            MenuStripHardwareColonne.Enabled = True
            MenuStripHardwareLayout.Enabled = True
            MenuStripHardwareLayoutSalva.Enabled = True
            MenuStripHardwareLayoutApplica.Enabled = True
            MenuStripHardwareLayoutElimina.Enabled = True
            MenuStripHardwareTrasferisci.Enabled = False
            MenuStripHardwareScarica.Enabled = False
            MenuStripHardwareListaTrasferimenti.Enabled = False
            MenuStripHardwareApriChiamata.Enabled = False
            MenuStripHardwareElimina.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' On a data row, a right-click first fixes the selection, then the clicked row's object is
    ''' stored, and then the menu is enabled by selection count. Example: three rows are selected
    ''' and the user right-clicks an unselected row without Ctrl. All rows are cleared and only that
    ''' row is selected, so the count is 1 and the full menu is enabled. With Ctrl held, four rows
    ''' stay selected and the reduced menu applies.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)
        If e.RowIndex >= 0 Then
            ' Don't change selection if multiple rows are selected and the user right-clicks on one of
            ' the selected rows:
            If e.Button = MouseButtons.Right Then
                ' The user may have clicked on a non-selected row, in which case we should select it
                ' Again, don't do anything if the user's selection is multi-select
                If GrigliaDatiVB.Rows(e.RowIndex).Selected = False Then
                    ' The exact comparison means only Ctrl alone keeps the existing selection. For
                    ' example, Ctrl+Shift is not equal to Keys.Control, so the rows are still
                    ' cleared.
                    If Control.ModifierKeys <> Keys.Control Then
                        Dim Intero As Integer = 0
                        For Intero = 0 To GrigliaDatiVB.Rows.Count - 1
                            GrigliaDatiVB.Rows(Intero).Selected = False
                        Next
                    End If
                End If
                ' This is reached both for an unselected row and for one already selected. In the
                ' second case it changes nothing, so an existing multi-selection survives the
                ' right-click.
                GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            End If
            'Ottengo l'oggetto puntato dalla riga evidenziata
            Dim Puntatore250 As PuntatoreOggettoHardware
            ' This runs for any mouse button, not only the right one. The clicked row's Tag must
            ' therefore be a PuntatoreOggettoHardware for every data row, or the field reads below
            ' fail.
            Puntatore250 = GrigliaDatiVB.Rows(e.RowIndex).Tag
            'Global
            SIDHardware = Puntatore250.SIDHardware
            SIDOrganizzazione = Puntatore250.SIDOrganizzazione
            'Personalizzo il menu contestuale a seconda qunte righe sono attivate
            If GrigliaDatiVB.SelectedRows.Count = 1 Then
                'Il menu contestuale si deve comportare normalmente
                MenuStripHardwareProprietà.Enabled = True
                ' With exactly one row selected, every object-related item is enabled, including
                ' properties, find, remote control, export, transfer list and delete.
                MenuStripHardwareTrova.Enabled = True
                MenuStripHardwareControlloRemoto.Enabled = True
                MenuStripHardwareControlloRemotoTelnet.Enabled = True
                MenuStripHardwareControlloRemotoHTTP.Enabled = True
                MenuStripHardwareControlloRemotoHTTPS.Enabled = True
                MenuStripHardwareControlloRemotoFTP.Enabled = True
                MenuStripHardwareControlloRemotoPING.Enabled = True
                MenuStripHardwareControlloRemotoConnessione01.Enabled = True
                MenuStripHardwareControlloRemotoConnessione02.Enabled = True
                MenuStripHardwareControlloRemotoConnessione03.Enabled = True
                MenuStripHardwareControlloRemotoConnessione04.Enabled = True
                MenuStripHardwareControlloRemotoConnessione05.Enabled = True
                MenuStripHardwareControlloRemotoConnessione06.Enabled = True
                MenuStripHardwareControlloRemotoConnessione07.Enabled = True
                MenuStripHardwareControlloRemotoConnessione08.Enabled = True
                MenuStripHardwareControlloRemotoConnessione09.Enabled = True
                MenuStripHardwareControlloRemotoConnessione10.Enabled = True
                MenuStripHardwareControlloRemotoConnessione11.Enabled = True
                MenuStripHardwareControlloRemotoConnessione12.Enabled = True
                MenuStripHardwareEsporta.Enabled = True
                MenuStripHardwareEsportaOggetto.Enabled = True
                MenuStripHardwareEsportaOggettoSalva.Enabled = True
                MenuStripHardwareEsportaOggettoInviaA.Enabled = True
                MenuStripHardwareEsportaQuery.Enabled = True
                MenuStripHardwareEsportaQuerySalva.Enabled = True
                MenuStripHardwareEsportaQueryInviaA.Enabled = True
                MenuStripHardwareAggiorna.Enabled = True
                MenuStripHardwareColonne.Enabled = True
                MenuStripHardwareLayout.Enabled = True
                MenuStripHardwareTrasferisci.Enabled = True
                MenuStripHardwareScarica.Enabled = True
                MenuStripHardwareListaTrasferimenti.Enabled = True
                MenuStripHardwareApriChiamata.Enabled = True
                MenuStripHardwareElimina.Enabled = True
            Else
                'Il menu contestuale si deve comportare in modo particolare
                MenuStripHardwareProprietà.Enabled = False
                MenuStripHardwareTrova.Enabled = False
                MenuStripHardwareControlloRemoto.Enabled = False
                MenuStripHardwareControlloRemotoTelnet.Enabled = False
                MenuStripHardwareControlloRemotoHTTP.Enabled = False
                MenuStripHardwareControlloRemotoHTTPS.Enabled = False
                MenuStripHardwareControlloRemotoFTP.Enabled = False
                MenuStripHardwareControlloRemotoPING.Enabled = False
                MenuStripHardwareControlloRemotoConnessione01.Enabled = False
                MenuStripHardwareControlloRemotoConnessione02.Enabled = False
                MenuStripHardwareControlloRemotoConnessione03.Enabled = False
                MenuStripHardwareControlloRemotoConnessione04.Enabled = False
                MenuStripHardwareControlloRemotoConnessione05.Enabled = False
                MenuStripHardwareControlloRemotoConnessione06.Enabled = False
                MenuStripHardwareControlloRemotoConnessione07.Enabled = False
                MenuStripHardwareControlloRemotoConnessione08.Enabled = False
                MenuStripHardwareControlloRemotoConnessione09.Enabled = False
                MenuStripHardwareControlloRemotoConnessione10.Enabled = False
                MenuStripHardwareControlloRemotoConnessione11.Enabled = False
                MenuStripHardwareControlloRemotoConnessione12.Enabled = False
                MenuStripHardwareEsporta.Enabled = False
                MenuStripHardwareEsportaOggetto.Enabled = False
                MenuStripHardwareEsportaOggettoSalva.Enabled = False
                MenuStripHardwareEsportaOggettoInviaA.Enabled = False
                MenuStripHardwareEsportaQuery.Enabled = False
                MenuStripHardwareEsportaQuerySalva.Enabled = False
                MenuStripHardwareEsportaQueryInviaA.Enabled = False
                ' With several rows selected, refresh, columns, layout, transfer, download and
                ' open-call stay enabled. The Opening handler labels the transfer, download and
                ' open-call items with the selected-row count, so they apply to the whole
                ' selection.
                MenuStripHardwareAggiorna.Enabled = True
                MenuStripHardwareColonne.Enabled = True
                MenuStripHardwareLayout.Enabled = True
                MenuStripHardwareTrasferisci.Enabled = True
                MenuStripHardwareScarica.Enabled = True
                ' The transfer list and delete items are disabled whenever more than one row is
                ' selected, and so is every single-object item above.
                MenuStripHardwareListaTrasferimenti.Enabled = False
                MenuStripHardwareApriChiamata.Enabled = True
                MenuStripHardwareElimina.Enabled = False
            End If
        Else
            'Il menu contestuale si deve comportare in modo particolare
            MenuStripHardwareProprietà.Enabled = False
            MenuStripHardwareTrova.Enabled = False
            MenuStripHardwareControlloRemoto.Enabled = False
            MenuStripHardwareControlloRemotoTelnet.Enabled = False
            MenuStripHardwareControlloRemotoHTTP.Enabled = False
            MenuStripHardwareControlloRemotoHTTPS.Enabled = False
            MenuStripHardwareControlloRemotoFTP.Enabled = False
            MenuStripHardwareControlloRemotoPING.Enabled = False
            MenuStripHardwareControlloRemotoConnessione01.Enabled = False
            MenuStripHardwareControlloRemotoConnessione02.Enabled = False
            MenuStripHardwareControlloRemotoConnessione03.Enabled = False
            MenuStripHardwareControlloRemotoConnessione04.Enabled = False
            MenuStripHardwareControlloRemotoConnessione05.Enabled = False
            MenuStripHardwareControlloRemotoConnessione06.Enabled = False
            MenuStripHardwareControlloRemotoConnessione07.Enabled = False
            MenuStripHardwareControlloRemotoConnessione08.Enabled = False
            MenuStripHardwareControlloRemotoConnessione09.Enabled = False
            MenuStripHardwareControlloRemotoConnessione10.Enabled = False
            MenuStripHardwareControlloRemotoConnessione11.Enabled = False
            MenuStripHardwareControlloRemotoConnessione12.Enabled = False
            MenuStripHardwareEsporta.Enabled = False
            MenuStripHardwareEsportaOggetto.Enabled = False
            MenuStripHardwareEsportaOggettoSalva.Enabled = False
            MenuStripHardwareEsportaOggettoInviaA.Enabled = False
            MenuStripHardwareEsportaQuery.Enabled = False
            MenuStripHardwareEsportaQuerySalva.Enabled = False
            MenuStripHardwareEsportaQueryInviaA.Enabled = False
            ' This is the branch for a header click (RowIndex -1). Only refresh, columns and
            ' layout stay enabled. SIDHardware and SIDOrganizzazione keep the values from the
            ' previous row click, because this branch does not touch them.
            MenuStripHardwareAggiorna.Enabled = True
            MenuStripHardwareColonne.Enabled = True
            MenuStripHardwareLayout.Enabled = True
            MenuStripHardwareTrasferisci.Enabled = False
            MenuStripHardwareScarica.Enabled = False
            MenuStripHardwareListaTrasferimenti.Enabled = False
            MenuStripHardwareApriChiamata.Enabled = False
            MenuStripHardwareElimina.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The grid raises this event for each column whose DisplayIndex changes, and one drag can
    ''' shift several columns. Each call rewrites the position of every column by name and then
    ''' persists the whole order.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender As Object, e As System.Windows.Forms.DataGridViewColumnEventArgs)
        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)
        'Scrivo la configurazione delle colonne sul database!
        Dim Intero As Integer = 0
        For Intero = 0 To GrigliaDatiVB.Columns.Count - 1
            TabellaHardwareInterno.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns(Intero).Name, GrigliaDatiVB.Columns(Intero).DisplayIndex)
        Next
        ' This is called with an empty layout name, while the save-layout handler passes the name
        ' chosen by the user.
        TabellaHardwareInterno.ScriviChiaveOrdineColonne("")
    End Sub

    ''' <summary>
    ''' Runs every time the context menu opens, in this order: open-call visibility from the
    ''' configuration, then count-based labels, then the remote-control entries for the stored SIDs,
    ''' then the separator, and finally the layout submenus.
    ''' </summary>
    Private Sub ContextMenuStripHardware_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenuStripHardware.Opening
        'Conto se ci sono dispositivi configurati
        Dim NumeroControlliRemotiAttivati As Int16 = 0
        'Eseguo la query
        Dim SPRemota As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix = SPRemota.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal)
        ' In the SMALLBUSINESS configuration, both the open-call item and the separator that goes
        ' with it are hidden. Any other configuration shows them.
        If ConfigurazioneLanleRix = ConfigurazioneLanleRix.SMALLBUSINESS Then
            MenuStripHardwareApriChiamata.Visible = False
            MenuStripHardwareFiller3.Visible = False
        Else
            MenuStripHardwareApriChiamata.Visible = True
            MenuStripHardwareFiller3.Visible = True
        End If
        ' Each label is built as resource text, a space, the selected-row count, a space, and a
        ' noun. Example: with 3 rows selected, the open-call text becomes Apri + " 3 " + the
        ' lowercased Tickets resource. If no row is selected, all three labels keep the text from
        ' the previous opening.
        If GrigliaDatiVB.RowCount > 0 Then
            If GrigliaDatiVB.SelectedRows.Count > 0 Then
                MenuStripHardwareApriChiamata.Text = My.Resources.Apri
                MenuStripHardwareApriChiamata.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "
                If GrigliaDatiVB.SelectedRows.Count > 1 Then
                    MenuStripHardwareApriChiamata.Text &= My.Resources.Tickets.ToLower
                Else
                    MenuStripHardwareApriChiamata.Text &= My.Resources.Ticket.ToLower
                End If

                ' The same pattern is used here, with the plural noun chosen only when more than
                ' one row is selected. A count of 1 uses the singular resource oggetto1.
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
            End If
        End If

        ' The call receives the SIDOrganizzazione and SIDHardware last stored by the mouse
        ' handlers, plus IndirizzoIPv4 and NomeNetBIOS. When it returns True, the code reads slots
        ' 0 to 11 of ArrayControlliRemoti_public, so that array must have at least twelve entries.
        If FunzioniTabelle.CaricaValoriPerControlloRemoto250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, IndirizzoIPv4, NomeNetBIOS) = True Then
            ' Slot n maps to ConnessioneNN, numbered from 01. A slot is shown only when its
            ' executable path is not blank after Trim and it is not marked deleted. Example: a
            ' path of "   " trims to "", so the item is hidden. The non-short-circuit And
            ' evaluates both conditions.
            MenuStripHardwareControlloRemoto.Visible = True
            'Verifico quali connessioni sono impostate
            If Trim(ArrayControlliRemoti_public(0).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(0).OggettoEliminato = False Then
                'Ho trovato il primo protocollo, aggiungo al menu 
                MenuStripHardwareControlloRemotoConnessione01.Text = ArrayControlliRemoti_public(0).TitoloControllo
                ' The item's title and image come from the slot, so a visible entry always shows
                ' that slot's current title and image.
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione01, ArrayControlliRemoti_public(0).ImmagineMemoryStream)
                MenuStripHardwareControlloRemotoConnessione01.Visible = True
                ' Counts the visible connections, which later decides whether the separator above
                ' them is shown.
                NumeroControlliRemotiAttivati += 1
            Else
                MenuStripHardwareControlloRemotoConnessione01.Visible = False
            End If
            If Trim(ArrayControlliRemoti_public(1).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(1).OggettoEliminato = False Then
                'Ho trovato il protocollo, aggiungo al menu 
                MenuStripHardwareControlloRemotoConnessione02.Text = ArrayControlliRemoti_public(1).TitoloControllo
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione02, ArrayControlliRemoti_public(1).ImmagineMemoryStream)
                MenuStripHardwareControlloRemotoConnessione02.Visible = True
                NumeroControlliRemotiAttivati += 1
            Else
                MenuStripHardwareControlloRemotoConnessione02.Visible = False
            End If
            If Trim(ArrayControlliRemoti_public(2).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(2).OggettoEliminato = False Then
                'Ho trovato il protocollo, aggiungo al menu 
                MenuStripHardwareControlloRemotoConnessione03.Text = ArrayControlliRemoti_public(2).TitoloControllo
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione03, ArrayControlliRemoti_public(2).ImmagineMemoryStream)
                MenuStripHardwareControlloRemotoConnessione03.Visible = True
                NumeroControlliRemotiAttivati += 1
            Else
                MenuStripHardwareControlloRemotoConnessione03.Visible = False
            End If
            If Trim(ArrayControlliRemoti_public(3).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(3).OggettoEliminato = False Then
                'Ho trovato il protocollo, aggiungo al menu 
                MenuStripHardwareControlloRemotoConnessione04.Text = ArrayControlliRemoti_public(3).TitoloControllo
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione04, ArrayControlliRemoti_public(3).ImmagineMemoryStream)
                MenuStripHardwareControlloRemotoConnessione04.Visible = True
                NumeroControlliRemotiAttivati += 1
            Else
                MenuStripHardwareControlloRemotoConnessione04.Visible = False
            End If
            If Trim(ArrayControlliRemoti_public(4).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(4).OggettoEliminato = False Then
                'Ho trovato il protocollo, aggiungo al menu 
                MenuStripHardwareControlloRemotoConnessione05.Text = ArrayControlliRemoti_public(4).TitoloControllo
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione05, ArrayControlliRemoti_public(4).ImmagineMemoryStream)
                MenuStripHardwareControlloRemotoConnessione05.Visible = True
                NumeroControlliRemotiAttivati += 1
            Else
                MenuStripHardwareControlloRemotoConnessione05.Visible = False
            End If
            If Trim(ArrayControlliRemoti_public(5).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(5).OggettoEliminato = False Then
                'Ho trovato il protocollo, aggiungo al menu 
                MenuStripHardwareControlloRemotoConnessione06.Text = ArrayControlliRemoti_public(5).TitoloControllo
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione06, ArrayControlliRemoti_public(5).ImmagineMemoryStream)
                MenuStripHardwareControlloRemotoConnessione06.Visible = True
                NumeroControlliRemotiAttivati += 1
            Else
                MenuStripHardwareControlloRemotoConnessione06.Visible = False
            End If
            If Trim(ArrayControlliRemoti_public(6).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(6).OggettoEliminato = False Then
                'Ho trovato il protocollo, aggiungo al menu 
                MenuStripHardwareControlloRemotoConnessione07.Text = ArrayControlliRemoti_public(6).TitoloControllo
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione07, ArrayControlliRemoti_public(6).ImmagineMemoryStream)
                MenuStripHardwareControlloRemotoConnessione07.Visible = True
                NumeroControlliRemotiAttivati += 1
            Else
                MenuStripHardwareControlloRemotoConnessione07.Visible = False
            End If
            If Trim(ArrayControlliRemoti_public(7).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(7).OggettoEliminato = False Then
                'Ho trovato il protocollo, aggiungo al menu 
                MenuStripHardwareControlloRemotoConnessione08.Text = ArrayControlliRemoti_public(7).TitoloControllo
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione08, ArrayControlliRemoti_public(7).ImmagineMemoryStream)
                MenuStripHardwareControlloRemotoConnessione08.Visible = True
                NumeroControlliRemotiAttivati += 1
            Else
                MenuStripHardwareControlloRemotoConnessione08.Visible = False
            End If
            If Trim(ArrayControlliRemoti_public(8).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(8).OggettoEliminato = False Then
                'Ho trovato il protocollo, aggiungo al menu 
                MenuStripHardwareControlloRemotoConnessione09.Text = ArrayControlliRemoti_public(8).TitoloControllo
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione09, ArrayControlliRemoti_public(8).ImmagineMemoryStream)
                MenuStripHardwareControlloRemotoConnessione09.Visible = True
                NumeroControlliRemotiAttivati += 1
            Else
                MenuStripHardwareControlloRemotoConnessione09.Visible = False
            End If
            If Trim(ArrayControlliRemoti_public(9).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(9).OggettoEliminato = False Then
                'Ho trovato il protocollo, aggiungo al menu 
                MenuStripHardwareControlloRemotoConnessione10.Text = ArrayControlliRemoti_public(9).TitoloControllo
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione10, ArrayControlliRemoti_public(9).ImmagineMemoryStream)
                MenuStripHardwareControlloRemotoConnessione10.Visible = True
                NumeroControlliRemotiAttivati += 1
            Else
                MenuStripHardwareControlloRemotoConnessione10.Visible = False
            End If
            If Trim(ArrayControlliRemoti_public(10).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(10).OggettoEliminato = False Then
                'Ho trovato il protocollo, aggiungo al menu 
                MenuStripHardwareControlloRemotoConnessione11.Text = ArrayControlliRemoti_public(10).TitoloControllo
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione11, ArrayControlliRemoti_public(10).ImmagineMemoryStream)
                MenuStripHardwareControlloRemotoConnessione11.Visible = True
                NumeroControlliRemotiAttivati += 1
            Else
                MenuStripHardwareControlloRemotoConnessione11.Visible = False
            End If
            If Trim(ArrayControlliRemoti_public(11).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(11).OggettoEliminato = False Then
                'Ho trovato il protocollo, aggiungo al menu 
                MenuStripHardwareControlloRemotoConnessione12.Text = ArrayControlliRemoti_public(11).TitoloControllo
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione12, ArrayControlliRemoti_public(11).ImmagineMemoryStream)
                MenuStripHardwareControlloRemotoConnessione12.Visible = True
                ' This is the same increment as in the other slots, written in long form.
                NumeroControlliRemotiAttivati = NumeroControlliRemotiAttivati + 1
            Else
                MenuStripHardwareControlloRemotoConnessione12.Visible = False
            End If
        Else
            ' When loading fails, the whole remote-control submenu is hidden. The counter stays 0,
            ' so the separator is hidden as well.
            MenuStripHardwareControlloRemoto.Visible = False
        End If
        ' Example: slots 2 and 5 have a path and are not deleted. The count is 2, so the separator
        ' is shown. With no usable slot, the separator is hidden so the submenu does not show it
        ' on its own.
        If NumeroControlliRemotiAttivati = 0 Then
            MenuStripHardwareControlloRemotoFiller1.Visible = False
        Else
            MenuStripHardwareControlloRemotoFiller1.Visible = True
        End If
        ' The layouts are reloaded on every opening, so a layout saved or removed since the last
        ' opening already appears or disappears here.
        CaricaSottomenuLayouts()

    End Sub

    ''' <summary>
    ''' Each subkey under the layouts key is one saved layout, and its name becomes an item in both
    ''' the Apply and the Delete submenus, each with its own Click handler. Example: subkeys A and B
    ''' give two items in each submenu. A missing key, or a key with no subkeys, disables both
    ''' submenus.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuLayouts()
        Dim MiaRegistry As RegistryKey
        ' OpenSubKey returns Nothing when the key does not exist, which the next check handles.
        ' The key is opened with write access.
        MiaRegistry = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaHardware\Layouts", True)
        If MiaRegistry IsNot Nothing Then
            'Dentro questa chiave prendo tutti gli elementi esistenti
            Dim Valori() As String = MiaRegistry.GetSubKeyNames
            If Valori.Length > 0 Then
                MenuStripHardwareLayoutApplica.Enabled = True
                MenuStripHardwareLayoutElimina.Enabled = True
                'Li aggiungo al menu di applicazione
                MenuStripHardwareLayoutApplica.DropDownItems.Clear()
                ' The dropdown is cleared first because this runs on every menu opening. Without
                ' the Clear, the items and handlers would pile up with each opening.
                For Each Layout As String In Valori
                    ' DropDownItems.Add(String) returns a ToolStripItem. It is assigned to a
                    ' ToolStripMenuItem through an implicit conversion, and the new item's text is
                    ' the layout name.
                    Dim MenuLayoutPiccolo As ToolStripMenuItem = MenuStripHardwareLayoutApplica.DropDownItems.Add(Layout)
                    AddHandler MenuLayoutPiccolo.Click, AddressOf MenuLayoutApplica_Click
                Next
                'Lo aggiungo al menu aggiuntivi
                MenuStripHardwareLayoutElimina.DropDownItems.Clear()
                For Each Layout As String In Valori
                    Dim MenuLayoutPiccolo As ToolStripMenuItem = MenuStripHardwareLayoutElimina.DropDownItems.Add(Layout)
                    AddHandler MenuLayoutPiccolo.Click, AddressOf MenuLayoutElimina_Click
                Next
            Else
                'Non ho nessun layout salvato
                MenuStripHardwareLayoutApplica.Enabled = False
                MenuStripHardwareLayoutElimina.Enabled = False
            End If
            ' The key is closed only in this branch, because MiaRegistry is Nothing in the other
            ' one.
            MiaRegistry.Close()
        Else
            'Non ho nessun layout salvato
            MenuStripHardwareLayoutApplica.Enabled = False
            MenuStripHardwareLayoutElimina.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Asks for a name, confirms overwriting when TabellaHardwareInterno already has a layout with
    ''' that name, and then writes the column visibility and order under that name. Cancelling the
    ''' name dialog or answering No saves nothing.
    ''' </summary>
    Private Sub MenuStripHardwareLayoutSalva_Click(sender As Object, e As EventArgs) Handles MenuStripHardwareLayoutSalva.Click
        'Chiedo di inserire un nome per il layout
        Dim FormInserimentoNomeLayout As New FormInserimentoNomeLayout()
        Dim Risultato As DialogResult = DialogResult.Cancel
        Dim NomeLayout As String = ""
        ' NomeLayout is passed to the dialog and is then used as the layout name for the existence
        ' check and the two writes.
        Risultato = FormInserimentoNomeLayout.ShowDialogConDati(NomeLayout)
        If Risultato = DialogResult.OK Then
            'Verifico se esista già un layout con lo stesso nome, e nel caso chiedo se sovrascriverlo
            Dim Risposta As DialogResult
            If TabellaHardwareInterno.LayoutGiàPresente(NomeLayout) = True Then
                ' MsgBox returns a MsgBoxResult, which is compared below with DialogResult.Yes.
                ' The comparison works because both types give Yes the value 6.
                Risposta = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
            Else
                ' When no layout with this name exists, the code behaves as if the user had agreed
                ' to overwrite, so the save goes ahead without a question.
                Risposta = DialogResult.Yes
            End If
            If Risposta = DialogResult.Yes Then
                ' Visibility is written before order, both under the same name. The new layout
                ' appears in the Apply and Delete submenus the next time the context menu opens,
                ' because the Opening handler rebuilds them.
                TabellaHardwareInterno.ScriviChiaveMostraColonne(NomeLayout)
                TabellaHardwareInterno.ScriviChiaveOrdineColonne(NomeLayout)
                'Il layout è stato salvato! Lo comunico con una finestra di messaggio
                MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
            End If
        End If
    End Sub

End Class

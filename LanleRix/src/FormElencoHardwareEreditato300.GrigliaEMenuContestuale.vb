' Overrides the base form's grid handlers and drives the grid's context menu for hardware rows.
' Mouse presses on the grid set which menu items are enabled from the current selection and store
' the clicked row's SIDHardware and SIDOrganizzazione. The Opening handler later reads those two
' fields to look up remote-control data, and a double click passes SIDHardware to the edit dialog.
' Each time the menu opens it also reads the database configuration, rewrites the count-based
' captions, shows one entry per usable slot of ModuloInizio.ArrayControlliRemoti_public, and
' rebuilds the layout submenus from the registry. Column moves are written back through
' TabellaHardwareInterno.
Imports System.ComponentModel
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports System.Runtime.InteropServices
Imports LanleRix.Registry
Imports LanleRix.ModuliStampa
Partial Public Class FormElencoHardwareEreditato300
    Inherits FormElencoHardwareEreditatoGenerico
#Region "Procedure Griglia Dati"
    ''' <summary>
    ''' Opens the hardware edit dialog for the double-clicked row. A click on the header row gives
    ''' RowIndex -1 and stops the handler before any selection or field is touched.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        ' The base handler runs first, so anything it does to the grid or the form's state has
        ' already happened when this override selects a row.
        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

        'creo l'istanza alla Form di Modifica dell'oggetto cliccato 
        Dim FormModifica300 As New FormModificaHardware300

        'controllo di non aver cliccato fuori dalle righe della griglia
        If (e.RowIndex < 0) Then
            ' Leaving here also avoids Rows(-1), which would throw ArgumentOutOfRangeException.
            Exit Sub
        End If

        ' The record is read from the double-clicked row, e.RowIndex, made the only selected one,
        ' since the edit window refreshes and moves from the first selected row.
        GrigliaDatiVB.ClearSelection()
        GrigliaDatiVB.Rows(e.RowIndex).Selected = True
        ' The row's Tag must hold a PuntatoreOggettoHardware. A Tag of any other type makes this
        ' cast throw before the dialog opens.
        Dim punt As PuntatoreOggettoHardware = CType(GrigliaDatiVB.Rows(e.RowIndex).Tag, PuntatoreOggettoHardware)
        ' These are form-level fields, not locals, so they outlive the handler. The context menu's
        ' Opening handler reads them for its remote-control lookup.
        SIDHardware = punt.SIDHardware
        SIDOrganizzazione = punt.SIDOrganizzazione

        ' Every connection setting comes from the form's _internal fields, so the dialog works on
        ' the same server, database, timeout and version as the list. It also gets the shared
        ' remote-control array that the context menu reads.
        FormModifica300.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDHardware, ModuloInizio.ArrayControlliRemoti_public, GrigliaDatiVB, Me)

    End Sub
    ''' <summary>
    ''' Handles a press anywhere on the grid control, including areas that are not cells. Its only
    ''' effect here is to reduce the menu when the pointer is over no child control.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(sender As Object, e As MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)
        Dim SPVuota As New SP(ConnectionTimeOut_internal)
        ' e.X and e.Y are in the grid's client coordinates, which is what GetChildAtPoint expects.
        Dim PuntelTest As New Point(e.X, e.Y)

        ' GetChildAtPoint returns a child control of the grid, such as a scroll bar or an active
        ' editing control, when one lies under the point. Nothing means the press landed on the
        ' grid's own surface.
        If GrigliaDatiVB.GetChildAtPoint(PuntelTest) Is Nothing Then
            ' Every item that acts on a specific object is disabled here, because no object can be
            ' assumed from this press.
            MenuStripHardwareProprietà.Enabled = False
            MenuStripHardwareTrova.Enabled = False
            MenuStripHardwareTrovaAccessori.Enabled = False
            MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = False
            MenuStripHardwareTrovaAccessoriOvunque.Enabled = False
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
            ' Refresh, column and layout items do not depend on a row, so they stay enabled in
            ' every branch of both mouse-down handlers.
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
    ''' Sets the context menu state for a press on a cell. A header press gets the reduced menu and
    ''' returns. Otherwise a right click adjusts the selection, the clicked row's pointer is stored,
    ''' and the items are enabled according to how many rows end up selected.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)
        Dim i, variabile_ As Integer
        ' RowIndex is -1 for the column header row. The reduced menu is applied and the handler
        ' exits before Rows(e.RowIndex) is reached below.
        If (e.RowIndex < 0) Then
            MenuStripHardwareProprietà.Enabled = False
            MenuStripHardwareTrova.Enabled = False
            MenuStripHardwareTrovaAccessori.Enabled = False
            MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = False
            MenuStripHardwareTrovaAccessoriOvunque.Enabled = False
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
            MenuStripHardwareControlloRemotoConnessione06.Enabled = False
            MenuStripHardwareEsporta.Enabled = False
            MenuStripHardwareEsportaOggetto.Enabled = False
            MenuStripHardwareEsportaOggettoSalva.Enabled = False
            MenuStripHardwareEsportaOggettoInviaA.Enabled = False
            MenuStripHardwareEsportaQuery.Enabled = False
            MenuStripHardwareEsportaQuerySalva.Enabled = False
            MenuStripHardwareEsportaQueryInviaA.Enabled = False
            ' As in EseguiGrigliaDatiVBMouseDown, only refresh, columns and layout stay enabled
            ' for a header press.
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
            Exit Sub
        End If
        ' Only the right button changes the selection here; left clicks leave selection entirely
        ' to the grid itself.
        If (e.Button = System.Windows.Forms.MouseButtons.Right) Then
            ' A right click on an already selected row keeps a multi-row selection intact, so the
            ' menu acts on all of those rows.
            If (GrigliaDatiVB.Rows(e.RowIndex).Selected = False) Then
                ' The comparison is an exact match, so only Ctrl alone keeps the other rows.
                ' Ctrl+Shift clears them like a plain right click. Example: three rows are
                ' selected and the user right-clicks an unselected fourth row without Ctrl. Only
                ' the fourth stays selected, SelectedRows.Count is 1, and the full menu is
                ' enabled. With Ctrl held, four rows are selected and the reduced branch applies.
                If Not (Control.ModifierKeys = Keys.Control) Then
                    ' e.RowIndex is at least 0 here, so the grid has at least one row and the loop
                    ' runs from 0 to the last index.
                    variabile_ = GrigliaDatiVB.Rows.Count - 1
                    For i = 0 To variabile_
                        GrigliaDatiVB.Rows(i).Selected = False
                    Next
                End If
            End If
            ' The clicked row is selected after the clearing, so a right click never leaves its
            ' own row unselected, even with Ctrl held.
            GrigliaDatiVB.Rows(e.RowIndex).Selected = True
        End If

        ' The stored pointer always comes from the clicked row. When several rows are selected,
        ' SIDHardware and SIDOrganizzazione describe only that row, and the remote-control lookup
        ' in the Opening handler uses just that row.
        Dim punt As PuntatoreOggettoHardware = CType(GrigliaDatiVB.Rows(e.RowIndex).Tag, PuntatoreOggettoHardware)
        SIDHardware = punt.SIDHardware
        SIDOrganizzazione = punt.SIDOrganizzazione
        ' Exactly one selected row enables the whole menu, except for one item that also depends
        ' on the database version. Zero or several selected rows take the Else branch.
        If (GrigliaDatiVB.SelectedRows.Count = 1) Then
            MenuStripHardwareProprietà.Enabled = True
            MenuStripHardwareTrova.Enabled = True
            MenuStripHardwareTrovaAccessori.Enabled = True
            If (VersioneDataBase_internal <= New Version(3, 0, 0, 0)) Then
                ' Nella versione 3.0.0.0 questa funzione non esiste ancora
                MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = False
            Else
                MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = True
            End If
            MenuStripHardwareTrovaAccessoriOvunque.Enabled = True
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
            ' Both export groups, object and query, are enabled together with their save and
            ' send-to children.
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
            MenuStripHardwareLayoutSalva.Enabled = True
            MenuStripHardwareLayoutApplica.Enabled = True
            MenuStripHardwareLayoutElimina.Enabled = True
            ' Trasferisci, Scarica and ApriChiamata are enabled in both branches. These are the
            ' items whose captions the Opening handler builds from the selection count.
            MenuStripHardwareTrasferisci.Enabled = True
            MenuStripHardwareScarica.Enabled = True
            MenuStripHardwareListaTrasferimenti.Enabled = True
            MenuStripHardwareApriChiamata.Enabled = True
            MenuStripHardwareElimina.Enabled = True
        Else
            ' With zero or several rows, the single-object items (properties, find, remote
            ' control, export, delete) are turned off.
            MenuStripHardwareProprietà.Enabled = False
            MenuStripHardwareTrova.Enabled = False
            MenuStripHardwareTrovaAccessori.Enabled = False
            MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = False
            MenuStripHardwareTrovaAccessoriOvunque.Enabled = False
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
            MenuStripHardwareAggiorna.Enabled = True
            MenuStripHardwareColonne.Enabled = True
            MenuStripHardwareLayout.Enabled = True
            MenuStripHardwareLayoutSalva.Enabled = True
            MenuStripHardwareLayoutApplica.Enabled = True
            MenuStripHardwareLayoutElimina.Enabled = True
            ' Bulk move and unload stay available for a multi-row selection. The Opening handler
            ' then labels them with the plural wording and the row count.
            MenuStripHardwareTrasferisci.Enabled = True
            MenuStripHardwareScarica.Enabled = True
            ' ListaTrasferimenti and Elimina are enabled only for a single selected row. Together
            ' with the items above, they are the differences from the header and blank-area state.
            MenuStripHardwareListaTrasferimenti.Enabled = False
            MenuStripHardwareApriChiamata.Enabled = True
            MenuStripHardwareElimina.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Copies every column's current DisplayIndex into TabellaHardwareInterno by column name, then
    ''' persists the order. Moving one column shifts the DisplayIndex of every column between its
    ''' old and new place, which is why all columns are rewritten and not just e.Column.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender As Object, e As DataGridViewColumnEventArgs)
        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)
        Dim count As Integer
        ' Columns are matched by Name, so a column's stored position follows it even if its
        ' collection index differs.
        For count = 0 To GrigliaDatiVB.Columns.Count - 1
            TabellaHardwareInterno.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns(count).Name, GrigliaDatiVB.Columns(count).DisplayIndex)
        Next count
        ' Runs once, after the loop, so the saved order always includes every column's updated
        ' position.
        TabellaHardwareInterno.ScriviChiaveOrdineColonne("")
    End Sub

#End Region


    ''' <summary>
    ''' Runs each time the context menu is about to open, and never sets e.Cancel, so the menu
    ''' always opens. It queries the database twice on every opening: once for the configuration and
    ''' once for the remote-control data of the stored SIDHardware.
    ''' </summary>
    Private Sub ContextMenuStripHardware_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenuStripHardware.Opening
        ' leggo se le chiamate sono gestite
        Dim NumeroVociControlloRemoto As Int16 = 0
        ' The configuration is read fresh at every opening, so a change on the server shows on the
        ' next right click without reloading the form.
        Dim SP_LetturaConfigurazione As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
        Dim ConfigurazioneChiamateGestite As ConfigurazioneLanleRix = SP_LetturaConfigurazione.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal)
        ' For the SMALLBUSINESS configuration, the ticket item and MenuStripHardwareFiller3 are
        ' hidden together, and both are shown again for any other value.
        If (ConfigurazioneChiamateGestite = ConfigurazioneLanleRix.SMALLBUSINESS) Then
            ' disabilito apri ticket
            MenuStripHardwareApriChiamata.Visible = False
            MenuStripHardwareFiller3.Visible = False
        Else
            MenuStripHardwareApriChiamata.Visible = True
            MenuStripHardwareFiller3.Visible = True
        End If

        ' Captions are rebuilt only when rows exist and at least one is selected. Otherwise the
        ' texts from the previous opening stay as they were.
        If (GrigliaDatiVB.RowCount > 0) Then
            If (GrigliaDatiVB.SelectedRows.Count > 0) Then
                ' imposto i menu contestuali
                MenuStripHardwareApriChiamata.Text = My.Resources.Resources.Apri
                ' Example: with 3 selected rows, the text is the Apri resource, then " 3 ", then
                ' the Tickets resource in lower case. With 1 row, the Ticket resource is used
                ' instead.
                MenuStripHardwareApriChiamata.Text += " " & GrigliaDatiVB.SelectedRows.Count & " "
                If (GrigliaDatiVB.SelectedRows.Count > 1) Then
                    MenuStripHardwareApriChiamata.Text += My.Resources.Resources.Tickets.ToLower
                Else
                    MenuStripHardwareApriChiamata.Text += My.Resources.Resources.Ticket.ToLower
                End If

                ' The move and unload captions follow the same count pattern, but their oggetti
                ' and oggetto1 suffixes are used without lower-casing.
                MenuStripHardwareTrasferisci.Text = My.Resources.Resources.Sposta
                MenuStripHardwareTrasferisci.Text += " " & GrigliaDatiVB.SelectedRows.Count & " "
                If (GrigliaDatiVB.SelectedRows.Count > 1) Then
                    MenuStripHardwareTrasferisci.Text += My.Resources.Resources.oggetti
                Else
                    MenuStripHardwareTrasferisci.Text += My.Resources.Resources.oggetto1
                End If

                ' Same rule as above: more than one selected row picks the plural resource.
                MenuStripHardwareScarica.Text = My.Resources.Resources.Scarica
                MenuStripHardwareScarica.Text += " " & GrigliaDatiVB.SelectedRows.Count & " "
                If (GrigliaDatiVB.SelectedRows.Count > 1) Then
                    MenuStripHardwareScarica.Text += My.Resources.Resources.oggetti
                Else
                    MenuStripHardwareScarica.Text += My.Resources.Resources.oggetto1
                End If
            End If
        End If

        ' 1.4.5.1 determino se esiste un indirizzo ipv4 o ipv6
        ' cerco gli indirizzi
        If FunzioniTabelle.CaricaValoriPerControlloRemoto300(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, IndirizzoIPv4, IndirizzoIPv6, NomeNetBIOS) = True Then

            'Attivazione Voce di Controllo Remoto
            MenuStripHardwareControlloRemoto.Visible = True

            ' Se l'oggetto esiste oppure è stato selezionato un oggetto già esistente 
            If Trim(ModuloInizio.ArrayControlliRemoti_public(0).PercorsoEseguibile) <> "" And ModuloInizio.ArrayControlliRemoti_public(0).OggettoEliminato = False Then
                'Assegnamento della voce
                MenuStripHardwareControlloRemotoConnessione01.Text = ModuloInizio.ArrayControlliRemoti_public(0).TitoloControllo
                ' Slot 0 of ModuloInizio.ArrayControlliRemoti_public feeds Connessione01. The same
                ' block repeats for slots 1 to 11, feeding Connessione02 to Connessione12, so the
                ' array must have indexes 0 through 11 or the indexing throws. All twelve blocks
                ' run only when CaricaValoriPerControlloRemoto300 returns True for the stored
                ' SIDOrganizzazione and SIDHardware. That call also receives IndirizzoIPv4,
                ' IndirizzoIPv6 and NomeNetBIOS.
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione01, ModuloInizio.ArrayControlliRemoti_public(0).ImmagineMemoryStream)

                'Abilitazione della voce nel menu
                MenuStripHardwareControlloRemotoConnessione01.Visible = True

                'Incremento menu visualizzato
                NumeroVociControlloRemoto += 1
            Else
                ' Hiding unusable slots at every opening stops an entry shown for a previous row
                ' or configuration from staying visible. In VB, Trim of a Nothing path returns an
                ' empty string, so a missing path also lands here.
                MenuStripHardwareControlloRemotoConnessione01.Visible = False
            End If

            ' Se l'oggetto esiste oppure è stato selezionato un oggetto già esistente
            If Trim(ModuloInizio.ArrayControlliRemoti_public(1).PercorsoEseguibile) <> "" And ModuloInizio.ArrayControlliRemoti_public(1).OggettoEliminato = False Then
                'Assegnamento della voce
                MenuStripHardwareControlloRemotoConnessione02.Text = ModuloInizio.ArrayControlliRemoti_public(1).TitoloControllo
                ' The same rule applies to slot 1: a non-blank executable path and
                ' OggettoEliminato False. The And operator evaluates both sides, so each test is
                ' always run.
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione02, ModuloInizio.ArrayControlliRemoti_public(1).ImmagineMemoryStream)

                'Abilitazione della voce nel menu
                MenuStripHardwareControlloRemotoConnessione02.Visible = True

                'Incremento menu visualizzato
                NumeroVociControlloRemoto += 1
            Else
                ' A slot that stays hidden does not add to NumeroVociControlloRemoto.
                MenuStripHardwareControlloRemotoConnessione02.Visible = False
            End If

            ' Se l'oggetto esiste oppure è stato selezionato un oggetto già esistente 
            If Trim(ModuloInizio.ArrayControlliRemoti_public(2).PercorsoEseguibile) <> "" And ModuloInizio.ArrayControlliRemoti_public(2).OggettoEliminato = False Then
                'Assegnamento della voce
                MenuStripHardwareControlloRemotoConnessione03.Text = ModuloInizio.ArrayControlliRemoti_public(2).TitoloControllo
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione03, ModuloInizio.ArrayControlliRemoti_public(2).ImmagineMemoryStream)

                'Abilitazione della voce nel menu
                MenuStripHardwareControlloRemotoConnessione03.Visible = True

                'Incremento menu visualizzato
                NumeroVociControlloRemoto += 1
            Else
                MenuStripHardwareControlloRemotoConnessione03.Visible = False
            End If

            ' Se l'oggetto esiste oppure è stato selezionato un oggetto già esistente 
            If Trim(ModuloInizio.ArrayControlliRemoti_public(3).PercorsoEseguibile) <> "" And ModuloInizio.ArrayControlliRemoti_public(3).OggettoEliminato = False Then
                'Assegnamento della voce
                MenuStripHardwareControlloRemotoConnessione04.Text = ModuloInizio.ArrayControlliRemoti_public(3).TitoloControllo
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione04, ModuloInizio.ArrayControlliRemoti_public(3).ImmagineMemoryStream)

                'Abilitazione della voce nel menu
                MenuStripHardwareControlloRemotoConnessione04.Visible = True

                'Incremento menu visualizzato
                NumeroVociControlloRemoto += 1
            Else
                MenuStripHardwareControlloRemotoConnessione04.Visible = False
            End If

            ' Se l'oggetto esiste oppure è stato selezionato un oggetto già esistente 
            If Trim(ModuloInizio.ArrayControlliRemoti_public(4).PercorsoEseguibile) <> "" And ModuloInizio.ArrayControlliRemoti_public(4).OggettoEliminato = False Then
                'Assegnamento della voce
                MenuStripHardwareControlloRemotoConnessione05.Text = ModuloInizio.ArrayControlliRemoti_public(4).TitoloControllo
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione05, ModuloInizio.ArrayControlliRemoti_public(4).ImmagineMemoryStream)

                'Abilitazione della voce nel menu
                MenuStripHardwareControlloRemotoConnessione05.Visible = True

                'Incremento menu visualizzato
                NumeroVociControlloRemoto += 1
            Else
                MenuStripHardwareControlloRemotoConnessione05.Visible = False
            End If

            ' Se l'oggetto esiste oppure è stato selezionato un oggetto già esistente 
            If Trim(ModuloInizio.ArrayControlliRemoti_public(5).PercorsoEseguibile) <> "" And ModuloInizio.ArrayControlliRemoti_public(5).OggettoEliminato = False Then
                'Assegnamento della voce
                MenuStripHardwareControlloRemotoConnessione06.Text = ModuloInizio.ArrayControlliRemoti_public(5).TitoloControllo
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione06, ModuloInizio.ArrayControlliRemoti_public(5).ImmagineMemoryStream)

                'Abilitazione della voce nel menu
                MenuStripHardwareControlloRemotoConnessione06.Visible = True

                'Incremento menu visualizzato
                NumeroVociControlloRemoto += 1
            Else
                MenuStripHardwareControlloRemotoConnessione06.Visible = False
            End If

            ' Se l'oggetto esiste oppure è stato selezionato un oggetto già esistente 
            If Trim(ModuloInizio.ArrayControlliRemoti_public(6).PercorsoEseguibile) <> "" And ModuloInizio.ArrayControlliRemoti_public(6).OggettoEliminato = False Then
                'Assegnamento della voce
                MenuStripHardwareControlloRemotoConnessione07.Text = ModuloInizio.ArrayControlliRemoti_public(6).TitoloControllo
                ' Each block also sets the item's text and image from the slot, so renaming a
                ' configured connection shows on the next opening.
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione07, ModuloInizio.ArrayControlliRemoti_public(6).ImmagineMemoryStream)
                'Abilitazione della voce nel menu
                MenuStripHardwareControlloRemotoConnessione07.Visible = True

                'Incremento menu visualizzato
                NumeroVociControlloRemoto += 1
            Else
                MenuStripHardwareControlloRemotoConnessione07.Visible = False
            End If

            ' Se l'oggetto esiste oppure è stato selezionato un oggetto già esistente 
            If Trim(ModuloInizio.ArrayControlliRemoti_public(7).PercorsoEseguibile) <> "" And ModuloInizio.ArrayControlliRemoti_public(7).OggettoEliminato = False Then
                'Assegnamento della voce
                MenuStripHardwareControlloRemotoConnessione08.Text = ModuloInizio.ArrayControlliRemoti_public(7).TitoloControllo
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione08, ModuloInizio.ArrayControlliRemoti_public(7).ImmagineMemoryStream)

                'Abilitazione della voce nel menu
                MenuStripHardwareControlloRemotoConnessione08.Visible = True

                'Incremento menu visualizzato
                NumeroVociControlloRemoto += 1
            Else
                MenuStripHardwareControlloRemotoConnessione08.Visible = False
            End If

            ' Se l'oggetto esiste oppure è stato selezionato un oggetto già esistente 
            If Trim(ModuloInizio.ArrayControlliRemoti_public(8).PercorsoEseguibile) <> "" And ModuloInizio.ArrayControlliRemoti_public(8).OggettoEliminato = False Then
                'Assegnamento della voce
                MenuStripHardwareControlloRemotoConnessione09.Text = ModuloInizio.ArrayControlliRemoti_public(8).TitoloControllo
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione09, ModuloInizio.ArrayControlliRemoti_public(8).ImmagineMemoryStream)

                'Abilitazione della voce nel menu
                MenuStripHardwareControlloRemotoConnessione09.Visible = True

                'Incremento menu visualizzato
                NumeroVociControlloRemoto += 1
            Else
                MenuStripHardwareControlloRemotoConnessione09.Visible = False
            End If

            ' Se l'oggetto esiste oppure è stato selezionato un oggetto già esistente 
            If Trim(ModuloInizio.ArrayControlliRemoti_public(9).PercorsoEseguibile) <> "" And ModuloInizio.ArrayControlliRemoti_public(9).OggettoEliminato = False Then
                'Assegnamento della voce
                MenuStripHardwareControlloRemotoConnessione10.Text = ModuloInizio.ArrayControlliRemoti_public(9).TitoloControllo
                ' Connessione10 is fed from slot 9; item numbers are always the slot index plus
                ' one.
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione10, ModuloInizio.ArrayControlliRemoti_public(9).ImmagineMemoryStream)

                'Abilitazione della voce nel menu
                MenuStripHardwareControlloRemotoConnessione10.Visible = True

                'Incremento menu visualizzato
                NumeroVociControlloRemoto += 1
            Else
                MenuStripHardwareControlloRemotoConnessione10.Visible = False
            End If

            ' Se l'oggetto esiste oppure è stato selezionato un oggetto già esistente 
            If Trim(ModuloInizio.ArrayControlliRemoti_public(10).PercorsoEseguibile) <> "" And ModuloInizio.ArrayControlliRemoti_public(10).OggettoEliminato = False Then
                'Assegnamento della voce
                MenuStripHardwareControlloRemotoConnessione11.Text = ModuloInizio.ArrayControlliRemoti_public(10).TitoloControllo
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione11, ModuloInizio.ArrayControlliRemoti_public(10).ImmagineMemoryStream)

                'Abilitazione della voce nel menu
                MenuStripHardwareControlloRemotoConnessione11.Visible = True

                'Incremento menu visualizzato
                NumeroVociControlloRemoto += 1
            Else
                MenuStripHardwareControlloRemotoConnessione11.Visible = False
            End If

            ' Se l'oggetto esiste oppure è stato selezionato un oggetto già esistente 
            If Trim(ModuloInizio.ArrayControlliRemoti_public(11).PercorsoEseguibile) <> "" And ModuloInizio.ArrayControlliRemoti_public(11).OggettoEliminato = False Then
                'Assegnamento della voce
                MenuStripHardwareControlloRemotoConnessione12.Text = ModuloInizio.ArrayControlliRemoti_public(11).TitoloControllo
                ' The last slot, index 11, feeds Connessione12. The counter can therefore reach at
                ' most 12, well inside Int16.
                SostituisciImmagineMenu(MenuStripHardwareControlloRemotoConnessione12, ModuloInizio.ArrayControlliRemoti_public(11).ImmagineMemoryStream)

                'Abilitazione della voce nel menu
                MenuStripHardwareControlloRemotoConnessione12.Visible = True

                'Incremento menu visualizzato
                NumeroVociControlloRemoto += 1
            Else
                ' After these twelve blocks, NumeroVociControlloRemoto equals the number of
                ' visible connection entries.
                MenuStripHardwareControlloRemotoConnessione12.Visible = False
            End If
        Else
            ' When the lookup returns False, the whole remote-control parent is hidden. The child
            ' items keep their Visible flags from earlier openings but cannot be reached, and the
            ' counter stays 0, so the separator below is hidden too.
            MenuStripHardwareControlloRemoto.Visible = False
        End If

        ' Se non esiste alcuna connessione disattivo anche il filler grafico
        If (NumeroVociControlloRemoto = 0) Then
            ' Example: usable slots 0 and 3 give a count of 2, and
            ' MenuStripHardwareControlloRemotoFiller1 is shown. No usable slot, or a failed
            ' lookup, gives 0 and hides it.
            MenuStripHardwareControlloRemotoFiller1.Visible = False
        Else
            MenuStripHardwareControlloRemotoFiller1.Visible = True
        End If

        ' The layout submenus are rebuilt at every opening, so layouts saved or deleted since the
        ' last opening are listed. As an Overrides method, the call dispatches to this class's
        ' version.
        Call CaricaSottomenuLayouts()
    End Sub

#Region "Layout"
    ''' <summary>
    ''' Lists each subkey name under the current user's TabellaHardware Layouts key as an item in
    ''' both the Apply and Delete submenus. Their Click events go to MenuLayoutApplica_Click and
    ''' MenuLayoutElimina_Click. A missing key, or a key with no subkeys, disables both submenus.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuLayouts()
        Dim TabellaOpzioni As Microsoft.Win32.RegistryKey

        ' OpenSubKey returns Nothing when the key does not exist, which is the Else branch below.
        ' The True argument opens the key writable.
        TabellaOpzioni = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaHardware\Layouts", True)
        If TabellaOpzioni IsNot Nothing Then
            ' Only the subkey names are used, one per saved layout; values stored directly under
            ' the key are ignored.
            Dim lista As String() = TabellaOpzioni.GetSubKeyNames()
            If CType(lista.Length, Int32) > 0 Then
                MenuStripHardwareLayoutApplica.Enabled = True
                MenuStripHardwareLayoutElimina.Enabled = True
                ' Clearing before re-adding keeps repeated openings from duplicating entries. The
                ' handlers wired to the removed items go away with those items.
                MenuStripHardwareLayoutApplica.DropDownItems.Clear()
                For Each valore As String In lista
                    ' Add(String) creates the drop-down's default item, a ToolStripMenuItem, so
                    ' the cast below holds. The item's text is the layout name, and the click
                    ' handlers receive the item as sender.
                    Dim aggiunto = MenuStripHardwareLayoutApplica.DropDownItems.Add(valore)
                    AddHandler CType(aggiunto, System.Windows.Forms.ToolStripMenuItem).Click, AddressOf Me.MenuLayoutApplica_Click
                Next
                ' The Delete submenu is rebuilt from the same name list, so both submenus always
                ' list the same layouts in the same order.
                MenuStripHardwareLayoutElimina.DropDownItems.Clear()
                For Each valore As String In lista
                    Dim aggiunto = MenuStripHardwareLayoutElimina.DropDownItems.Add(valore)
                    AddHandler CType(aggiunto, System.Windows.Forms.ToolStripMenuItem).Click, AddressOf Me.MenuLayoutElimina_Click
                Next
            Else
                MenuStripHardwareLayoutApplica.Enabled = False
                MenuStripHardwareLayoutElimina.Enabled = False
            End If
            ' The key is closed only on this path, because it was opened only here.
            TabellaOpzioni.Close()

        Else
            ' With no Layouts key at all, both submenus are disabled, matching the case of an
            ' empty key.
            MenuStripHardwareLayoutApplica.Enabled = False
            MenuStripHardwareLayoutElimina.Enabled = False
        End If
    End Sub
#End Region

End Class

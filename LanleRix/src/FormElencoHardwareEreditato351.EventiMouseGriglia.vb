' Reacts to mouse events on the hardware grid and to the form closing. A double-click opens the
' item in that row. A cell mouse-down, including a right-click that selects the row, decides which
' MenuStripHardware commands are enabled from how many rows are selected. A mouse-down that is not
' over a child control of the grid puts the menu back in its no-item state. Reordering columns
' saves the display position of every column in TabellaHardware_internal. Every override calls the
' base handler first. The three mouse handlers share the menu's enabled state, so the last one to
' run for a click sets what the user can choose.
Imports LanleRix.StoredProcedures

Partial Public Class FormElencoHardwareEreditato351
    Inherits FormElencoHardwareEreditatoGenerico


    ''' <summary>
    ''' Esegue le operazioni del form, quando viene chiuso.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' The base closing logic runs first. After it, this override raises the close-request flag
        ' and resets the progress bar to zero and hides it, so a later showing does not start from
        ' an old value.
        MyBase.EseguiClosing(sender, e)

        ' Richiede di  chiudere il form
        SwRichiestaChiusuraForm_internal = True
        ' Modifica 07/11/2007
        ProgressBarCaricamentoDati_internal.Value = 0
        ProgressBarCaricamentoDati_internal.Visible = False

    End Sub
    ''' <summary>
    ''' Opens the hardware item under a double-click. The only state it touches is the grid
    ''' selection.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

        ' A RowIndex of -1 means the column header was double-clicked, so there is no item to
        ' open.
        If e.RowIndex >= 0 Then
            ' Reads the item from the double-clicked row, e.RowIndex, and makes it the only
            ' selected row, since the edit form refreshes and moves from SelectedRows(0). Every
            ' row's Tag must hold a PuntatoreOggettoHardware; any other object fails the
            ' conversion, and Nothing fails on the property access.
            GrigliaDatiVB.ClearSelection()
            GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            Dim PuntatoreOggettoHardware As StoredProcedures.PuntatoreOggettoHardware = GrigliaDatiVB.Rows(e.RowIndex).Tag
            ' Only the organisation and hardware identifiers taken from the row's Tag are passed
            ' on. The grid row itself is not given to MostraOggettoHardware.
            MostraOggettoHardware(PuntatoreOggettoHardware.SIDOrganizzazione, PuntatoreOggettoHardware.SIDHardware)
        End If

    End Sub
    ''' <summary>
    ''' Runs on any mouse-down on the grid, not only on cells. When the pointer is not over a child
    ''' control of the grid, it uses the same no-item menu state as a header click in the cell
    ''' handler.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        ' e.X and e.Y are relative to the grid's client area, and GetChildAtPoint expects that
        ' same coordinate space, so no conversion is needed.
        Dim Punto As New System.Drawing.Point
        Punto.X = e.X
        Punto.Y = e.Y
        ' GetChildAtPoint finds child controls of the grid, such as scroll bars or an active
        ' editing control, not cells. A click on a scroll bar therefore leaves the menu as it was.
        If GrigliaDatiVB.GetChildAtPoint(Punto) Is Nothing Then

            ' Menu strip hardware
            MenuStripHardwareProprietà.Enabled = False
            MenuStripHardwareTrova.Enabled = False
            MenuStripHardwareTrovaAccessori.Enabled = False
            MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = False
            MenuStripHardwareTrovaAccessoriOvunque.Enabled = False
            MenuStripHardwareEstrai.Enabled = False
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
            MenuStripHardwareControlloRemotoConnessione13.Enabled = False
            MenuStripHardwareControlloRemotoConnessione14.Enabled = False
            MenuStripHardwareControlloRemotoConnessione15.Enabled = False
            MenuStripHardwareEsporta.Enabled = False
            MenuStripHardwareEsportaOggetto.Enabled = False
            MenuStripHardwareEsportaOggettoSalva.Enabled = False
            MenuStripHardwareEsportaOggettoInviaA.Enabled = False
            MenuStripHardwareEsportaQuery.Enabled = False
            MenuStripHardwareEsportaQuerySalva.Enabled = False
            MenuStripHardwareEsportaQueryInviaA.Enabled = False
            MenuStripHardwareAggiorna.Enabled = True
            MenuStripHardwareColonne.Enabled = True
            MenuStripHardwareColonneGestisci.Enabled = True
            MenuStripHardwareColonneLayout.Enabled = True
            MenuStripHardwareColonneLayoutSalva.Enabled = True
            MenuStripHardwareColonneLayoutApplica.Enabled = True
            MenuStripHardwareColonneLayoutElimina.Enabled = True
            MenuStripHardwareTrasferisci.Enabled = False
            MenuStripHardwareScarica.Enabled = False
            MenuStripHardwareListaTrasferimenti.Enabled = False
            MenuStripHardwareApriChiamata.Enabled = False
            MenuStripHardwareElimina.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Selects the row on a right-click, then sets the menu from the number of selected rows. It
    ''' allows three states: exactly one row, any other count, and a header click.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        ' Header cells report RowIndex -1, so only real data rows change the selection. A header
        ' click falls through to the no-item menu state at the end.
        If e.RowIndex >= 0 Then

            ' Selezionare la riga con il pulsante destro del mouse
            If e.Button = System.Windows.Forms.MouseButtons.Right Then

                ' Deseleziona le righe eventualmente già selezionate
                If GrigliaDatiVB.Rows(e.RowIndex).Selected = False Then
                    ' The test compares the modifier state exactly with Keys.Control. With Ctrl
                    ' held alone the existing selection is kept and the row is added to it. With
                    ' Ctrl+Shift the value differs from Keys.Control, so the other rows are
                    ' cleared.
                    If System.Windows.Forms.Control.ModifierKeys <> Keys.Control Then
                        Dim i As Integer
                        ' Clears every row one by one rather than only the selected ones. The
                        ' result is the same: only the clicked row stays selected after the next
                        ' statement.
                        For i = 0 To GrigliaDatiVB.Rows.Count - 1
                            GrigliaDatiVB.Rows(i).Selected = False
                        Next
                    End If
                End If

                ' Seleziona la riga corrente
                GrigliaDatiVB.Rows(e.RowIndex).Selected = True

            End If

            Dim PuntatoreOggettoHardware As StoredProcedures.PuntatoreOggettoHardware = GrigliaDatiVB.Rows(e.RowIndex).Tag

            ' SelectedRows is read after the right-click selection above, so it already includes
            ' the clicked row. A left-click counts whatever selection the grid holds at that
            ' moment.
            If GrigliaDatiVB.SelectedRows.Count = 1 Then
                ' Menu strip hardware
                MenuStripHardwareProprietà.Enabled = True
                MenuStripHardwareTrova.Enabled = True
                MenuStripHardwareTrovaAccessori.Enabled = True
                MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = True
                MenuStripHardwareTrovaAccessoriOvunque.Enabled = True
                MenuStripHardwareEstrai.Enabled = True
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
                MenuStripHardwareControlloRemotoConnessione13.Enabled = True
                MenuStripHardwareControlloRemotoConnessione14.Enabled = True
                MenuStripHardwareControlloRemotoConnessione15.Enabled = True
                MenuStripHardwareEsporta.Enabled = True
                MenuStripHardwareEsportaOggetto.Enabled = True
                MenuStripHardwareEsportaOggettoSalva.Enabled = True
                MenuStripHardwareEsportaOggettoInviaA.Enabled = True
                MenuStripHardwareEsportaQuery.Enabled = True
                MenuStripHardwareEsportaQuerySalva.Enabled = True
                MenuStripHardwareEsportaQueryInviaA.Enabled = True
                MenuStripHardwareAggiorna.Enabled = True
                MenuStripHardwareColonne.Enabled = True
                MenuStripHardwareColonneGestisci.Enabled = True
                MenuStripHardwareColonneLayout.Enabled = True
                MenuStripHardwareColonneLayoutSalva.Enabled = True
                MenuStripHardwareColonneLayoutApplica.Enabled = True
                MenuStripHardwareColonneLayoutElimina.Enabled = True
                MenuStripHardwareTrasferisci.Enabled = True
                MenuStripHardwareScarica.Enabled = True
                MenuStripHardwareListaTrasferimenti.Enabled = True
                MenuStripHardwareApriChiamata.Enabled = True
                MenuStripHardwareElimina.Enabled = True

            Else
                ' Menu strip hardware
                MenuStripHardwareProprietà.Enabled = False
                MenuStripHardwareTrova.Enabled = False
                MenuStripHardwareTrovaAccessori.Enabled = False
                MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = False
                MenuStripHardwareTrovaAccessoriOvunque.Enabled = False
                ' Unlike the other item commands, Estrai, Trasferisci, Scarica, ApriChiamata and
                ' Elimina stay enabled when several rows are selected; ListaTrasferimenti does
                ' not.
                MenuStripHardwareEstrai.Enabled = (GrigliaDatiVB.SelectedRows.Count > 1)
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
                MenuStripHardwareControlloRemotoConnessione13.Enabled = False
                MenuStripHardwareControlloRemotoConnessione14.Enabled = False
                MenuStripHardwareControlloRemotoConnessione15.Enabled = False
                MenuStripHardwareEsporta.Enabled = False
                MenuStripHardwareEsportaOggetto.Enabled = False
                MenuStripHardwareEsportaOggettoSalva.Enabled = False
                MenuStripHardwareEsportaOggettoInviaA.Enabled = False
                MenuStripHardwareEsportaQuery.Enabled = False
                MenuStripHardwareEsportaQuerySalva.Enabled = False
                MenuStripHardwareEsportaQueryInviaA.Enabled = False
                MenuStripHardwareAggiorna.Enabled = True
                MenuStripHardwareColonne.Enabled = True
                MenuStripHardwareColonneGestisci.Enabled = True
                MenuStripHardwareColonneLayout.Enabled = True
                MenuStripHardwareColonneLayoutSalva.Enabled = True
                MenuStripHardwareColonneLayoutApplica.Enabled = True
                MenuStripHardwareColonneLayoutElimina.Enabled = True
                ' Trasferisci, Scarica, ApriChiamata and Elimina use the same > 1 test as Estrai,
                ' so they can handle several items at once.
                MenuStripHardwareTrasferisci.Enabled = (GrigliaDatiVB.SelectedRows.Count > 1)
                MenuStripHardwareScarica.Enabled = (GrigliaDatiVB.SelectedRows.Count > 1)
                MenuStripHardwareListaTrasferimenti.Enabled = False
                MenuStripHardwareApriChiamata.Enabled = (GrigliaDatiVB.SelectedRows.Count > 1)
                MenuStripHardwareElimina.Enabled = (GrigliaDatiVB.SelectedRows.Count > 1)

            End If

        Else
            ' Menu strip hardware
            MenuStripHardwareProprietà.Enabled = False
            MenuStripHardwareTrova.Enabled = False
            MenuStripHardwareTrovaAccessori.Enabled = False
            MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = False
            MenuStripHardwareTrovaAccessoriOvunque.Enabled = False
            MenuStripHardwareEstrai.Enabled = False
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
            MenuStripHardwareControlloRemotoConnessione13.Enabled = False
            MenuStripHardwareControlloRemotoConnessione14.Enabled = False
            MenuStripHardwareControlloRemotoConnessione15.Enabled = False
            MenuStripHardwareEsporta.Enabled = False
            MenuStripHardwareEsportaOggetto.Enabled = False
            MenuStripHardwareEsportaOggettoSalva.Enabled = False
            MenuStripHardwareEsportaOggettoInviaA.Enabled = False
            MenuStripHardwareEsportaQuery.Enabled = False
            MenuStripHardwareEsportaQuerySalva.Enabled = False
            MenuStripHardwareEsportaQueryInviaA.Enabled = False
            MenuStripHardwareAggiorna.Enabled = True
            MenuStripHardwareColonne.Enabled = True
            MenuStripHardwareColonneGestisci.Enabled = True
            MenuStripHardwareColonneLayout.Enabled = True
            MenuStripHardwareColonneLayoutSalva.Enabled = True
            MenuStripHardwareColonneLayoutApplica.Enabled = True
            MenuStripHardwareColonneLayoutElimina.Enabled = True
            MenuStripHardwareTrasferisci.Enabled = False
            MenuStripHardwareScarica.Enabled = False
            MenuStripHardwareListaTrasferimenti.Enabled = False
            MenuStripHardwareApriChiamata.Enabled = False
            MenuStripHardwareElimina.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Runs whenever the user drags a column to a new position. It records the new order in
    ''' TabellaHardware_internal so the layout can be written out.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)

        ' Visualizzazione colonna in new ordine
        For con = 0 To GrigliaDatiVB.Columns.Count - 1
            ' Columns are matched by Name, not by their position in the Columns collection. The
            ' stored order therefore stays correct while the visible order changes.
            TabellaHardware_internal.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns(con).Name, GrigliaDatiVB.Columns(con).DisplayIndex)
        Next
        ' Called once, after every column's position has been set, so it acts on the complete new
        ' order rather than a partial one.
        TabellaHardware_internal.ScriviChiaveOrdineColonne("")

    End Sub

End Class

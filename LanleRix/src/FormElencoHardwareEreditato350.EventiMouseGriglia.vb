' Handles the closing, mouse and column-reorder events of a hardware list form. Each override
' calls its base handler first and then adds its own step. A double-click on a data row reads the
' PuntatoreOggettoHardware kept in the row's Tag and opens that item with MostraOggettoHardware.
' The two mouse-down handlers share one job: they set the Enabled state of the hardware context
' menu items, with item actions off for the header or a point with no child control, all actions
' on for one selected row, and only batch actions on for several rows. Reordering a column copies
' every column's display position into TabellaHardware_internal and has it written out, and the
' handlers that read a row's Tag need it to hold a PuntatoreOggettoHardware.
Partial Public Class FormElencoHardwareEreditato350

    Inherits LanleRix.FormElencoHardwareEreditatoGenerico

    ''' <summary>
    ''' The base handler runs first. Then the flag records that the screen is closing, and the
    ''' progress bar is reset and hidden.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Call MyBase.EseguiClosing(sender, e)
        Me.SwRichiestaChiusuraForm_internal = True
        ' Value is set back to 0 before the bar is hidden, so if it is shown again it starts empty
        ' rather than at the last loading position.
        Me.ProgressBarCaricamentoDati_internal.Value = 0
        Me.ProgressBarCaricamentoDati_internal.Visible = False
    End Sub

    ''' <summary>
    ''' Opens the properties of the double-clicked hardware item. The pointer in the row's Tag
    ''' supplies both keys that MostraOggettoHardware needs: the organization SID and the hardware
    ''' SID.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        Dim Puntatore As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        ' The base handler runs before the header check, so it still sees header double-clicks
        ' that this override then ignores.
        Call MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

        ' Double-clicking the header row gives a negative RowIndex, and it must not open an item.
        If e.RowIndex < 0 Then Exit Sub

        'recuperare il puntatore dell'hardware selezionato
        ' The clicked row becomes the only selected one, since the edit dialog refreshes and moves
        ' from the first selected row.
        Me.GrigliaDatiVB.ClearSelection()
        Me.GrigliaDatiVB.Rows(e.RowIndex).Selected = True
        ' The Tag must hold a PuntatoreOggettoHardware. CType fails on any other type, and a Tag
        ' of Nothing leaves Puntatore empty, so the SID reads below would fail.
        Puntatore = CType(Me.GrigliaDatiVB.Rows(e.RowIndex).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)

        'Qui visualizzare le proprietà dell'oggetto

        Me.MostraOggettoHardware(Puntatore.SIDOrganizzazione, Puntatore.SIDHardware)

    End Sub

    ''' <summary>
    ''' Sets the menu for a mouse press on the grid control itself. When no child control sits under
    ''' the pointer, the menu gets the same no-item state that the cell handler uses for header
    ''' clicks. When a child control is there, this handler leaves every menu item as it was.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Point is a structure, so the variable starts at (0,0) and its two fields can be filled
        ' one at a time without creating an instance.
        Dim PuntiGriglia As System.Drawing.Point

        Call MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        ' e.X and e.Y are relative to the grid, which is the coordinate space GetChildAtPoint
        ' expects.
        PuntiGriglia.X = e.X
        PuntiGriglia.Y = e.Y

        'verificare le altre condizioni in cui si può trovare il tasto DESTRO 

        If Me.GrigliaDatiVB.GetChildAtPoint(PuntiGriglia) Is Nothing Then


            ' Every action that works on a specific hardware item is turned off here: properties,
            ' find, the accessory searches, extract, remote control, export, transfer, unload,
            ' transfer list, open call and delete.
            Me.MenuStripHardwareProprietà.Enabled = False
            Me.MenuStripHardwareTrova.Enabled = False
            Me.MenuStripHardwareTrovaAccessori.Enabled = False
            Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = False
            Me.MenuStripHardwareTrovaAccessoriOvunque.Enabled = False
            Me.MenuStripHardwareEstrai.Enabled = False

            ' The remote control group includes the fifteen numbered connection entries. Both the
            ' parent entry and each child are disabled, so a sub-item cannot stay clickable under
            ' a disabled parent.
            Me.MenuStripHardwareControlloRemoto.Enabled = False
            Me.MenuStripHardwareControlloRemotoTelnet.Enabled = False
            Me.MenuStripHardwareControlloRemotoHTTP.Enabled = False
            Me.MenuStripHardwareControlloRemotoHTTPS.Enabled = False
            Me.MenuStripHardwareControlloRemotoFTP.Enabled = False
            Me.MenuStripHardwareControlloRemotoPING.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione01.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione02.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione03.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione04.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione05.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione06.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione07.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione08.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione09.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione10.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione11.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione12.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione13.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione14.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione15.Enabled = False

            Me.MenuStripHardwareEsporta.Enabled = False
            Me.MenuStripHardwareEsportaOggetto.Enabled = False
            Me.MenuStripHardwareEsportaOggettoSalva.Enabled = False
            Me.MenuStripHardwareEsportaOggettoInviaA.Enabled = False
            Me.MenuStripHardwareEsportaQuery.Enabled = False
            Me.MenuStripHardwareEsportaQuerySalva.Enabled = False
            Me.MenuStripHardwareEsportaQueryInviaA.Enabled = False

            ' Refresh and all the column-layout items are enabled in this state, as they are in
            ' every branch of both mouse handlers, because none of them depends on a selected row.
            Me.MenuStripHardwareAggiorna.Enabled = True

            Me.MenuStripHardwareColonne.Enabled = True
            Me.MenuStripHardwareColonneGestisci.Enabled = True
            Me.MenuStripHardwareColonneLayout.Enabled = True
            Me.MenuStripHardwareColonneLayoutSalva.Enabled = True
            Me.MenuStripHardwareColonneLayoutApplica.Enabled = True
            Me.MenuStripHardwareColonneLayoutElimina.Enabled = True

            Me.MenuStripHardwareTrasferisci.Enabled = False
            Me.MenuStripHardwareScarica.Enabled = False
            Me.MenuStripHardwareListaTrasferimenti.Enabled = False

            Me.MenuStripHardwareApriChiamata.Enabled = False
            Me.MenuStripHardwareElimina.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Works in three steps. A header click sets the no-item menu state and returns. A right click
    ''' adjusts the selection. The menu is then set by how many rows are selected. Only the right
    ''' button changes the selection here, so for other buttons the count is whatever selection the
    ''' grid holds when this handler runs.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        Dim Puntatore As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        ' The base handler runs before the header check, so it receives header clicks too.
        Call MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)


        'verificare gli altri casi in cui il tasto destro viene generato

        If e.RowIndex < 0 Then

            Me.MenuStripHardwareProprietà.Enabled = False
            Me.MenuStripHardwareTrova.Enabled = False
            Me.MenuStripHardwareTrovaAccessori.Enabled = False
            Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = False
            Me.MenuStripHardwareTrovaAccessoriOvunque.Enabled = False
            Me.MenuStripHardwareEstrai.Enabled = False

            Me.MenuStripHardwareControlloRemoto.Enabled = False
            Me.MenuStripHardwareControlloRemotoTelnet.Enabled = False
            Me.MenuStripHardwareControlloRemotoHTTP.Enabled = False
            Me.MenuStripHardwareControlloRemotoHTTPS.Enabled = False
            Me.MenuStripHardwareControlloRemotoFTP.Enabled = False
            Me.MenuStripHardwareControlloRemotoPING.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione01.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione02.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione03.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione04.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione05.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione06.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione07.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione08.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione09.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione10.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione11.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione12.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione13.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione14.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione15.Enabled = False

            Me.MenuStripHardwareEsporta.Enabled = False
            Me.MenuStripHardwareEsportaOggetto.Enabled = False
            Me.MenuStripHardwareEsportaOggettoSalva.Enabled = False
            Me.MenuStripHardwareEsportaOggettoInviaA.Enabled = False
            Me.MenuStripHardwareEsportaQuery.Enabled = False
            Me.MenuStripHardwareEsportaQuerySalva.Enabled = False
            Me.MenuStripHardwareEsportaQueryInviaA.Enabled = False

            Me.MenuStripHardwareAggiorna.Enabled = True

            Me.MenuStripHardwareColonne.Enabled = True
            Me.MenuStripHardwareColonneGestisci.Enabled = True
            Me.MenuStripHardwareColonneLayout.Enabled = True
            Me.MenuStripHardwareColonneLayoutSalva.Enabled = True
            Me.MenuStripHardwareColonneLayoutApplica.Enabled = True
            Me.MenuStripHardwareColonneLayoutElimina.Enabled = True

            Me.MenuStripHardwareTrasferisci.Enabled = False
            Me.MenuStripHardwareScarica.Enabled = False
            Me.MenuStripHardwareListaTrasferimenti.Enabled = False

            Me.MenuStripHardwareApriChiamata.Enabled = False
            Me.MenuStripHardwareElimina.Enabled = False

            ' Leaving here is required: the code below reads Rows(e.RowIndex), and an index of -1
            ' is outside the Rows collection.
            Exit Sub

        End If

        ' A right click on a row that is already selected keeps the whole selection, so the menu
        ' acts on all of it. Example: with rows 2 and 5 selected, a right click on row 5 keeps
        ' both (count 2, batch menu). A right click on row 7 alone leaves only row 7 (count 1).
        ' With Ctrl held, it gives rows 2, 5 and 7 (count 3). The test is an exact equality with
        ' Keys.Control, so Ctrl+Shift does not count as Ctrl and still clears the other rows.
        If e.Button = Windows.Forms.MouseButtons.Right Then

            'Selezionare la riga su cui è stato fatto il tasto destro

            If Me.GrigliaDatiVB.Rows(e.RowIndex).Selected = False Then

                'la riga non è già selezionata


                If Not (Control.ModifierKeys = Keys.Control) Then

                    Dim ContatoreRiga As Integer

                    'deselezionare tutte le altre righe

                    For ContatoreRiga = 0 To Me.GrigliaDatiVB.Rows.Count - 1
                        ' Each row is deselected one by one, including the clicked row, which is
                        ' selected again just after this block.
                        Me.GrigliaDatiVB.Rows(ContatoreRiga).Selected = False
                    Next

                End If

            End If

            'selezionare questa riga

            Me.GrigliaDatiVB.Rows(e.RowIndex).Selected = True

        End If

        'recueprare il puntatore dell'hardware che è stato selezionato

        Puntatore = CType(Me.GrigliaDatiVB.Rows(e.RowIndex).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)

        ' The Else branch covers every count other than one, so it also runs when SelectedRows is
        ' empty. With two or more rows, only the actions that make sense for a batch stay on:
        ' extract, transfer, unload, open call and delete. Properties, find, remote control,
        ' export and the transfer list need exactly one item.
        If Me.GrigliaDatiVB.SelectedRows.Count = 1 Then
            'solo una riga selezionata, ossia si può svolgere qualunque operazione


            Me.MenuStripHardwareProprietà.Enabled = True
            ' With exactly one selected row, every menu item is enabled, including the single-item
            ' actions that the other branches turn off.
            Me.MenuStripHardwareTrova.Enabled = True
            Me.MenuStripHardwareTrovaAccessori.Enabled = True
            Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = True
            Me.MenuStripHardwareTrovaAccessoriOvunque.Enabled = True
            Me.MenuStripHardwareEstrai.Enabled = True

            Me.MenuStripHardwareControlloRemoto.Enabled = True
            Me.MenuStripHardwareControlloRemotoTelnet.Enabled = True
            Me.MenuStripHardwareControlloRemotoHTTP.Enabled = True
            Me.MenuStripHardwareControlloRemotoHTTPS.Enabled = True
            Me.MenuStripHardwareControlloRemotoFTP.Enabled = True
            Me.MenuStripHardwareControlloRemotoPING.Enabled = True
            Me.MenuStripHardwareControlloRemotoConnessione01.Enabled = True
            Me.MenuStripHardwareControlloRemotoConnessione02.Enabled = True
            Me.MenuStripHardwareControlloRemotoConnessione03.Enabled = True
            Me.MenuStripHardwareControlloRemotoConnessione04.Enabled = True
            Me.MenuStripHardwareControlloRemotoConnessione05.Enabled = True
            Me.MenuStripHardwareControlloRemotoConnessione06.Enabled = True
            Me.MenuStripHardwareControlloRemotoConnessione07.Enabled = True
            Me.MenuStripHardwareControlloRemotoConnessione08.Enabled = True
            Me.MenuStripHardwareControlloRemotoConnessione09.Enabled = True
            Me.MenuStripHardwareControlloRemotoConnessione10.Enabled = True
            Me.MenuStripHardwareControlloRemotoConnessione11.Enabled = True
            Me.MenuStripHardwareControlloRemotoConnessione12.Enabled = True
            Me.MenuStripHardwareControlloRemotoConnessione13.Enabled = True
            Me.MenuStripHardwareControlloRemotoConnessione14.Enabled = True
            Me.MenuStripHardwareControlloRemotoConnessione15.Enabled = True

            Me.MenuStripHardwareEsporta.Enabled = True
            Me.MenuStripHardwareEsportaOggetto.Enabled = True
            Me.MenuStripHardwareEsportaOggettoSalva.Enabled = True
            Me.MenuStripHardwareEsportaOggettoInviaA.Enabled = True
            Me.MenuStripHardwareEsportaQuery.Enabled = True
            Me.MenuStripHardwareEsportaQuerySalva.Enabled = True
            Me.MenuStripHardwareEsportaQueryInviaA.Enabled = True

            Me.MenuStripHardwareAggiorna.Enabled = True

            Me.MenuStripHardwareColonne.Enabled = True
            Me.MenuStripHardwareColonneGestisci.Enabled = True
            Me.MenuStripHardwareColonneLayout.Enabled = True
            Me.MenuStripHardwareColonneLayoutSalva.Enabled = True
            Me.MenuStripHardwareColonneLayoutApplica.Enabled = True
            Me.MenuStripHardwareColonneLayoutElimina.Enabled = True

            Me.MenuStripHardwareTrasferisci.Enabled = True
            Me.MenuStripHardwareScarica.Enabled = True
            Me.MenuStripHardwareListaTrasferimenti.Enabled = True

            Me.MenuStripHardwareApriChiamata.Enabled = True
            Me.MenuStripHardwareElimina.Enabled = True

        Else

            'oltre una riga selezionata

            Me.MenuStripHardwareProprietà.Enabled = False
            ' Find and the accessory searches are turned off for any count other than one,
            ' including zero.
            Me.MenuStripHardwareTrova.Enabled = False
            Me.MenuStripHardwareTrovaAccessori.Enabled = False
            Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = False
            Me.MenuStripHardwareTrovaAccessoriOvunque.Enabled = False
            ' Inside the Else branch, the comparison with 1 separates the empty case from the
            ' batch case. With 0 rows selected it gives False, and with 3 rows it gives True. This
            ' lets one branch serve both counts.
            Me.MenuStripHardwareEstrai.Enabled = (Me.GrigliaDatiVB.SelectedRows.Count > 1)

            Me.MenuStripHardwareControlloRemoto.Enabled = False
            Me.MenuStripHardwareControlloRemotoTelnet.Enabled = False
            Me.MenuStripHardwareControlloRemotoHTTP.Enabled = False
            Me.MenuStripHardwareControlloRemotoHTTPS.Enabled = False
            Me.MenuStripHardwareControlloRemotoFTP.Enabled = False
            Me.MenuStripHardwareControlloRemotoPING.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione01.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione02.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione03.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione04.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione05.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione06.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione07.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione08.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione09.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione10.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione11.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione12.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione13.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione14.Enabled = False
            Me.MenuStripHardwareControlloRemotoConnessione15.Enabled = False

            ' Both export groups, for the single object and for the query, are disabled whenever
            ' the count is not one.
            Me.MenuStripHardwareEsporta.Enabled = False
            Me.MenuStripHardwareEsportaOggetto.Enabled = False
            Me.MenuStripHardwareEsportaOggettoSalva.Enabled = False
            Me.MenuStripHardwareEsportaOggettoInviaA.Enabled = False
            Me.MenuStripHardwareEsportaQuery.Enabled = False
            Me.MenuStripHardwareEsportaQuerySalva.Enabled = False
            Me.MenuStripHardwareEsportaQueryInviaA.Enabled = False

            ' Refresh and the column items stay on even with no rows selected, matching the header
            ' and empty-area states.
            Me.MenuStripHardwareAggiorna.Enabled = True

            Me.MenuStripHardwareColonne.Enabled = True
            Me.MenuStripHardwareColonneGestisci.Enabled = True
            Me.MenuStripHardwareColonneLayout.Enabled = True
            Me.MenuStripHardwareColonneLayoutSalva.Enabled = True
            Me.MenuStripHardwareColonneLayoutApplica.Enabled = True
            Me.MenuStripHardwareColonneLayoutElimina.Enabled = True

            ' Transfer and unload follow the same rule as extract: they are on only for two or
            ' more rows. The transfer list is off for any count other than one.
            Me.MenuStripHardwareTrasferisci.Enabled = (Me.GrigliaDatiVB.SelectedRows.Count > 1)
            Me.MenuStripHardwareScarica.Enabled = (Me.GrigliaDatiVB.SelectedRows.Count > 1)
            Me.MenuStripHardwareListaTrasferimenti.Enabled = False

            ' Open call and delete also require at least two rows in this branch. With zero rows,
            ' the menu therefore offers only refresh and the column items.
            Me.MenuStripHardwareApriChiamata.Enabled = (Me.GrigliaDatiVB.SelectedRows.Count > 1)
            Me.MenuStripHardwareElimina.Enabled = (Me.GrigliaDatiVB.SelectedRows.Count > 1)

        End If

    End Sub

    ''' <summary>
    ''' Keeps the table object's column order in step with the grid after the user drags a column.
    ''' Every column is rewritten, not only e.Column, because moving one column shifts the
    ''' DisplayIndex of the others. Example: moving a column from position 3 to 0 moves the columns
    ''' at 0, 1 and 2 to 1, 2 and 3, so four stored values change.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)

        Dim ContatoreColonne As Integer

        ' The base handler runs first, and the order is written out only after the loop, so
        ' ScriviChiaveOrdineColonne always receives the complete set of positions rather than a
        ' partly updated one.
        Call MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)

        'la colonna il cui ordine è appena cambiato verrà scritta nella nuova funzione dell'oggetto temporaneo che 
        'lavora sulla tabella


        For ContatoreColonne = 0 To GrigliaDatiVB.Columns.Count - 1

            ' The order is copied into the table object by column name, so it does not depend on
            ' the columns' position in the Columns collection.
            TabellaHardware_internal.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns(ContatoreColonne).Name, GrigliaDatiVB.Columns(ContatoreColonne).DisplayIndex)

        Next

        'scrivere l'informazione nella chiave di registro corrispondente all'ordine delle colonne

        TabellaHardware_internal.ScriviChiaveOrdineColonne("")

    End Sub

End Class

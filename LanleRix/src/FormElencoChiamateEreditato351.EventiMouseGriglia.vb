' Keeps the grid's context menu in step with what the user clicked and with the list being shown
' (open or closed calls), and records the column order when the user drags columns. Each override
' first runs the base handler and then changes the same shared menu items. The mouse-down handler
' shows only Close or Reopen depending on the list and disables almost everything when no child
' control is under the pointer. The cell handler changes the row selection on right-click and
' enables items by how many rows are selected. Both mouse handlers write the same Enabled flags,
' so whichever runs later on a click decides what the menu finally shows.
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures

Partial Public Class FormElencoChiamateEreditato351

       Inherits FormElencoChiamateEreditatoGenerico

#Region "DICHIARAZIONE MENU STRIP DI OGGETTI TICKET-TICKETPA-TICKETTD"

#End Region

       ''' <summary>
       ''' Runs on every mouse press on the grid. Close/Reopen visibility is set whatever the click
       ''' hit, while the Enabled flags change only when no child control of the grid lies at the
       ''' pressed point.
       ''' </summary>
       Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

           ' Point is a structure, so p starts at (0,0) and needs no New before its coordinates
           ' are set.
           Dim p As Point

           'chiama il metodo ereditato dall'oggetto base
           MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

           'imposta il punto sullo schermo dove è stato fatto click
           p.X = e.X
           ' The event's X and Y are client coordinates, which is the same frame GetChildAtPoint
           ' expects, so no screen conversion is needed.
           p.Y = e.Y

           'imposta il menu della stampa in base al tipo di elenco visualizzato
           Select Case TipoElencoCorrente_internal

           'in caso si stiano visualizzando le chiamate aperte,
           'imposta le varie voci del menu stampa
           Case TipoElencoChiamate.CHIAMATE_APERTE

               ' Open list: only Chiudi is visible. A list type that is neither open nor closed
               ' leaves both visibility flags as they were.
               MenuStripChiamateChiusuraChiudi.Visible = True
               MenuStripChiamateChiusuraRiapri.Visible = False

           'in caso si stiano visualizzando le chiamate chiuse,
           'imposta le varie voci del menu stampa
           Case TipoElencoChiamate.CHIAMATE_CHIUSE

               ' Closed list: only Riapri is visible, so the menu never offers closing an already
               ' closed call or reopening an open one.
               MenuStripChiamateChiusuraChiudi.Visible = False
               MenuStripChiamateChiusuraRiapri.Visible = True

           End Select

           'cancella la selezione se il click è stato fatto in una zona
           'non assegnata della griglia
           If GrigliaDatiVB.GetChildAtPoint(p) Is Nothing Then

               ' Parents and their sub-items are all disabled together, so no submenu entry stays
               ' reachable under a disabled parent. This is the same set the cell handler writes
               ' for a negative row index.
               MenuStripChiamateProprietà.Enabled = False
               MenuStripChiamateEstrai.Enabled = False
               MenuStripChiamateEsporta.Enabled = False
               MenuStripChiamateEsportaChiamata.Enabled = False
               MenuStripChiamateEsportaChiamataSalva.Enabled = False
               MenuStripChiamateEsportaChiamataInviaA.Enabled = False
               MenuStripChiamateEsportaQuery.Enabled = False
               MenuStripChiamateEsportaQuerySalva.Enabled = False
               MenuStripChiamateEsportaQueryInviaA.Enabled = False
               MenuStripChiamateStampa.Enabled = False
               MenuStripChiamateAssegnazione.Enabled = False
               MenuStripChiamateAssegnazionePrendiInCarico.Enabled = False
               MenuStripChiamateAssegnazioneAssegnaAUnOperatore.Enabled = False
               MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto.Enabled = False
               MenuStripChiamateApprovazione.Enabled = False
               MenuStripChiamateApprovazioneApprova.Enabled = False
               MenuStripChiamateApprovazioneDisapprovaEChiudi.Enabled = False
               MenuStripChiamateLavorazione.Enabled = False
               MenuStripChiamateLavorazioneAvvia.Enabled = False
               MenuStripChiamateLavorazioneArresta.Enabled = False
               MenuStripChiamateSospensione.Enabled = False
               MenuStripChiamateSospensioneSospendi.Enabled = False
               MenuStripChiamateSospensioneRiattiva.Enabled = False
               MenuStripChiamateChiusura.Enabled = False
               MenuStripChiamateChiusuraChiudi.Enabled = False
               MenuStripChiamateChiusuraRiapri.Enabled = False
               MenuStripChiamateAnnullamento.Enabled = False
               MenuStripChiamateAnnullamentoAnnulla.Enabled = False
               MenuStripChiamateAnnullamentoRipristina.Enabled = False
               MenuStripChiamateTrovaOggetto.Enabled = False
               ' Aggiorna is the only item left enabled, so the list can still be refreshed from
               ' this state.
               MenuStripChiamateAggiorna.Enabled = True
               MenuStripChiamateColonne.Enabled = False
               MenuStripChiamateLayout.Enabled = False
               MenuStripChiamateLayoutSalva.Enabled = False
               MenuStripChiamateLayoutApplica.Enabled = False
               MenuStripChiamateLayoutElimina.Enabled = False
               MenuStripChiamateElimina.Enabled = False

           End If

       End Sub

       ''' <summary>
       ''' Chooses the enabled menu items by row selection. RowIndex is -1 for the column header
       ''' row, so header clicks fall to the final Else and get the same restricted menu as an
       ''' empty-area click.
       ''' </summary>
       Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

           'chiama il metodo ereditato dall'oggetto base
           MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

           'se è una cella della griglia
           If e.RowIndex >= 0 Then

               'mette in selezione la cella se è stato fatto il click con
               'il pulsante destro e se la riga selezionata non è già in selezione
               If e.Button = MouseButtons.Right Then
                   ' Right-clicking an unselected row without Ctrl clears every row first. For
                   ' example, with rows 2 and 5 selected, a right-click on row 7 leaves only row 7
                   ' selected. A right-click on row 5 keeps both rows, so the menu acts on the
                   ' whole selection. The comparison is exact, so Ctrl+Shift counts as not Ctrl
                   ' and clears the selection.
                   If GrigliaDatiVB.Rows(e.RowIndex).Selected = False AndAlso Control.ModifierKeys <> Keys.Control Then
                       ' Every row is deselected one at a time, because a right-click does not
                       ' change the selection on its own in this method.
                       For i As Integer = 0 To GrigliaDatiVB.Rows.Count - 1
                           GrigliaDatiVB.Rows(i).Selected = False
                       Next
                   End If
                   ' The clicked row is always selected on right-click, even when it is added with
                   ' Ctrl to an existing selection.
                   GrigliaDatiVB.Rows(e.RowIndex).Selected = True
               End If

               'restituisce il puntatore associato alla riga
               'sulla quale è stato applicato il click
               Dim PuntatoreTicket As PuntatoreOggettoTicket
               ' Tag is converted implicitly to PuntatoreOggettoTicket. A row whose Tag is empty
               ' yields Nothing.
               PuntatoreTicket = GrigliaDatiVB.Rows(e.RowIndex).Tag

               ' The count is read after the right-click selection change above. For that reason,
               ' a right-click on a fresh row without Ctrl always lands in this branch with
               ' exactly one row.
               If GrigliaDatiVB.SelectedRows.Count = 1 Then

                   MenuStripChiamateProprietà.Enabled = True
                   MenuStripChiamateEstrai.Enabled = True
                   MenuStripChiamateEsporta.Enabled = True
                   MenuStripChiamateEsportaChiamata.Enabled = True
                   MenuStripChiamateEsportaChiamataSalva.Enabled = True
                   MenuStripChiamateEsportaChiamataInviaA.Enabled = True
                   MenuStripChiamateEsportaQuery.Enabled = True
                   MenuStripChiamateEsportaQuerySalva.Enabled = True
                   MenuStripChiamateEsportaQueryInviaA.Enabled = True
                   MenuStripChiamateStampa.Enabled = True
                   MenuStripChiamateAssegnazione.Enabled = True
                   MenuStripChiamateAssegnazionePrendiInCarico.Enabled = True
                   MenuStripChiamateAssegnazioneAssegnaAUnOperatore.Enabled = True
                   MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto.Enabled = True
                   MenuStripChiamateApprovazione.Enabled = True
                   MenuStripChiamateApprovazioneApprova.Enabled = True
                   MenuStripChiamateApprovazioneDisapprovaEChiudi.Enabled = True
                   MenuStripChiamateLavorazione.Enabled = True
                   MenuStripChiamateLavorazioneAvvia.Enabled = True
                   MenuStripChiamateLavorazioneArresta.Enabled = True
                   MenuStripChiamateSospensione.Enabled = True
                   MenuStripChiamateSospensioneSospendi.Enabled = True
                   MenuStripChiamateSospensioneRiattiva.Enabled = True
                   MenuStripChiamateChiusura.Enabled = True
                   MenuStripChiamateChiusuraChiudi.Enabled = True
                   MenuStripChiamateChiusuraRiapri.Enabled = True
                   MenuStripChiamateAnnullamento.Enabled = True
                   MenuStripChiamateAnnullamentoAnnulla.Enabled = True
                   MenuStripChiamateAnnullamentoRipristina.Enabled = True
                   MenuStripChiamateTrovaOggetto.Enabled = True
                   MenuStripChiamateAggiorna.Enabled = True
                   MenuStripChiamateColonne.Enabled = True
                   MenuStripChiamateLayout.Enabled = True
                   MenuStripChiamateLayoutSalva.Enabled = True
                   MenuStripChiamateLayoutApplica.Enabled = True
                   MenuStripChiamateLayoutElimina.Enabled = True
                   MenuStripChiamateElimina.Enabled = True

               Else

                   ' Any count other than one, such as three rows or none, lands here. Items that
                   ' work on a single call are disabled: Proprietà, the whole Esporta family,
                   ' Stampa and TrovaOggetto. Estrai and the state-changing groups stay enabled
                   ' for bulk use.
                   MenuStripChiamateProprietà.Enabled = False
                   MenuStripChiamateEstrai.Enabled = True
                   MenuStripChiamateEsporta.Enabled = False
                   MenuStripChiamateEsportaChiamata.Enabled = False
                   MenuStripChiamateEsportaChiamataSalva.Enabled = False
                   MenuStripChiamateEsportaChiamataInviaA.Enabled = False
                   MenuStripChiamateEsportaQuery.Enabled = False
                   MenuStripChiamateEsportaQuerySalva.Enabled = False
                   MenuStripChiamateEsportaQueryInviaA.Enabled = False
                   MenuStripChiamateStampa.Enabled = False
                   MenuStripChiamateAssegnazione.Enabled = True
                   MenuStripChiamateAssegnazionePrendiInCarico.Enabled = True
                   MenuStripChiamateAssegnazioneAssegnaAUnOperatore.Enabled = True
                   MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto.Enabled = True
                   MenuStripChiamateApprovazione.Enabled = True
                   MenuStripChiamateApprovazioneApprova.Enabled = True
                   MenuStripChiamateApprovazioneDisapprovaEChiudi.Enabled = True
                   MenuStripChiamateLavorazione.Enabled = True
                   MenuStripChiamateLavorazioneAvvia.Enabled = True
                   MenuStripChiamateLavorazioneArresta.Enabled = True
                   MenuStripChiamateSospensione.Enabled = True
                   MenuStripChiamateSospensioneSospendi.Enabled = True
                   MenuStripChiamateSospensioneRiattiva.Enabled = True
                   MenuStripChiamateChiusura.Enabled = True
                   MenuStripChiamateChiusuraChiudi.Enabled = True
                   MenuStripChiamateChiusuraRiapri.Enabled = True
                   MenuStripChiamateAnnullamento.Enabled = True
                   MenuStripChiamateAnnullamentoAnnulla.Enabled = True
                   MenuStripChiamateAnnullamentoRipristina.Enabled = True
                   ' TrovaOggetto joins the single-call items and is off whenever the selection is
                   ' not exactly one row.
                   MenuStripChiamateTrovaOggetto.Enabled = False
                   MenuStripChiamateAggiorna.Enabled = True
                   MenuStripChiamateColonne.Enabled = True
                   MenuStripChiamateLayout.Enabled = True
                   MenuStripChiamateLayoutSalva.Enabled = True
                   MenuStripChiamateLayoutApplica.Enabled = True
                   MenuStripChiamateLayoutElimina.Enabled = True
                   MenuStripChiamateElimina.Enabled = True

               End If

           Else
               ' Reached for header-row clicks (RowIndex below zero). It mirrors the empty-area
               ' block of the mouse-down handler, with only Aggiorna left enabled.
               MenuStripChiamateProprietà.Enabled = False
               MenuStripChiamateEstrai.Enabled = False
               MenuStripChiamateEsporta.Enabled = False
               MenuStripChiamateEsportaChiamata.Enabled = False
               MenuStripChiamateEsportaChiamataSalva.Enabled = False
               MenuStripChiamateEsportaChiamataInviaA.Enabled = False
               MenuStripChiamateEsportaQuery.Enabled = False
               MenuStripChiamateEsportaQuerySalva.Enabled = False
               MenuStripChiamateEsportaQueryInviaA.Enabled = False
               MenuStripChiamateStampa.Enabled = False
               MenuStripChiamateAssegnazione.Enabled = False
               MenuStripChiamateAssegnazionePrendiInCarico.Enabled = False
               MenuStripChiamateAssegnazioneAssegnaAUnOperatore.Enabled = False
               MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto.Enabled = False
               MenuStripChiamateApprovazione.Enabled = False
               MenuStripChiamateApprovazioneApprova.Enabled = False
               MenuStripChiamateApprovazioneDisapprovaEChiudi.Enabled = False
               MenuStripChiamateLavorazione.Enabled = False
               MenuStripChiamateLavorazioneAvvia.Enabled = False
               MenuStripChiamateLavorazioneArresta.Enabled = False
               MenuStripChiamateSospensione.Enabled = False
               MenuStripChiamateSospensioneSospendi.Enabled = False
               MenuStripChiamateSospensioneRiattiva.Enabled = False
               MenuStripChiamateChiusura.Enabled = False
               MenuStripChiamateChiusuraChiudi.Enabled = False
               MenuStripChiamateChiusuraRiapri.Enabled = False
               MenuStripChiamateAnnullamento.Enabled = False
               MenuStripChiamateAnnullamentoAnnulla.Enabled = False
               MenuStripChiamateAnnullamentoRipristina.Enabled = False
               MenuStripChiamateTrovaOggetto.Enabled = False
               MenuStripChiamateAggiorna.Enabled = True
               MenuStripChiamateColonne.Enabled = False
               MenuStripChiamateLayout.Enabled = False
               MenuStripChiamateLayoutSalva.Enabled = False
               MenuStripChiamateLayoutApplica.Enabled = False
               MenuStripChiamateLayoutElimina.Enabled = False
               MenuStripChiamateElimina.Enabled = False

           End If

       End Sub


       ''' <summary>
       ''' Saves the user's column arrangement for the list currently shown. Each list has its own
       ''' table object, so open and closed calls keep separate orders.
       ''' </summary>
       Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)

           ' One counter is shared by both loops, because only one Case branch runs per call.
           Dim i As Integer

           ' The base handler runs before the order is read, so any base-side changes to the
           ' columns are already in place.
           MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)

           'associa un indice di colonna ad un nome di colonna, in modo 
           'da mantenere l'ordinamento quando la tabella viene aggiornata
           Select Case TipoElencoCorrente_internal

           Case TipoElencoChiamate.CHIAMATE_APERTE

               ' Every column is recorded, not just the moved one, because a move shifts the
               ' others. For example, dragging the column at display index 3 to index 0 moves
               ' those at 0, 1 and 2 to 1, 2 and 3, so four indexes change.
               For i = 0 To GrigliaDatiVB.Columns.Count - 1
                   TabellaChiamateAperte_internal.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns(i).Name, GrigliaDatiVB.Columns(i).DisplayIndex)
               Next

               ' The order is written once, after every column has been set, so the stored key
               ' holds a complete arrangement and not a half-updated one.
               TabellaChiamateAperte_internal.ScriviChiaveOrdineColonne("")

           ' Same steps for the closed-calls table. Any other list type stores nothing, although
           ' the base handler has already run.
           Case TipoElencoChiamate.CHIAMATE_CHIUSE

               For i = 0 To GrigliaDatiVB.Columns.Count - 1
                   TabellaChiamateChiuse_internal.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns(i).Name, GrigliaDatiVB.Columns(i).DisplayIndex)
               Next

               ' As with open calls, the write follows the full loop so the stored key holds every
               ' column.
               TabellaChiamateChiuse_internal.ScriviChiaveOrdineColonne("")

           End Select

       End Sub

End Class

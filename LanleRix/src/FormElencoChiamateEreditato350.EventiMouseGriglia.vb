' Manages the mouse behaviour of the central calls grid on this form. It decides which
' context-menu items are shown and enabled, and saves the column order after the user drags a
' column. Each override calls the base handler first and then changes only menu items or
' column-order state. Menu state depends on three things: the current list type (open or closed
' calls), whether the click landed on a data row or elsewhere, and how many rows end up selected.
' Column order is written into the table object of the current list type, either open or closed
' calls.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports LanleRix.MetodiRemoti
Imports LanleRix.StoredProcedures

Partial Public Class FormElencoChiamateEreditato350
    Inherits FormElencoChiamateEreditatoGenerico


    ''' <summary>
    ''' Handles a mouse press on the grid control itself. The base handler runs first, then the
    ''' Chiudi and Riapri items are shown according to the list type. If no child control of the
    ''' grid lies under the pointer, the whole menu is disabled except Aggiorna. Visibility is set
    ''' here but enablement is not, so the two are independent: an item can be visible yet disabled.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        ' The click coordinates are copied into a Point because GetChildAtPoint takes a Point; an
        ' uninitialised Point starts at (0,0) and both fields are overwritten.
        Dim PuntoRiferimento As Point
        PuntoRiferimento.X = e.X
        PuntoRiferimento.Y = e.Y

        Dim cella As Control

        'serve a gestire le visibilità del tasto destro nelle griglie  
        'e a disabilitare e abilitare i corrispondenti bottoni
        Select Case TipoElencoCorrente_internal
            ' Open calls show only Chiudi and closed calls show only Riapri. For any other list
            ' type neither item's visibility is touched, so it keeps whatever state it had before.
            Case TipoElencoChiamate.CHIAMATE_APERTE
                MenuStripChiamateChiusuraChiudi.Visible = True
                MenuStripChiamateChiusuraRiapri.Visible = False
            Case TipoElencoChiamate.CHIAMATE_CHIUSE
                MenuStripChiamateChiusuraChiudi.Visible = False
                MenuStripChiamateChiusuraRiapri.Visible = True
        End Select
        cella = GrigliaDatiVB.GetChildAtPoint(PuntoRiferimento)
        ' GetChildAtPoint returned Nothing, so there is no child control under the pointer. Every
        ' item that acts on a call, the layout or the columns is disabled, and only Aggiorna stays
        ' enabled so the list can still be refreshed.
        If cella Is Nothing Then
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
    ''' Handles a mouse press on a cell. RowIndex is -1 for the column header row, so the outer test
    ''' separates data rows from header clicks. On a data row, a right click first adjusts the
    ''' selection. The number of selected rows then decides which items are enabled: a single row
    ''' enables everything, any other count disables only the items that need exactly one call.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        'imposto l'abilitazione delle voci del menù di contesto della griglia centrale
        If e.RowIndex >= 0 Then
            If e.Button = MouseButtons.Right Then
                'abilito i voci del menù di contesto in funzione 
                'del numero e del tipo di chiamate selezionate
                If GrigliaDatiVB.Rows(e.RowIndex).Selected = False AndAlso Control.ModifierKeys <> Keys.Control Then
                    Dim i As Integer
                    For i = 0 To GrigliaDatiVB.Rows.Count - 1
                        GrigliaDatiVB.Rows(i).Selected = False
                    Next
                End If
                ' Only a right click forces the clicked row into the selection. After a left click
                ' the count below reflects whatever selection the grid holds at this moment.
                GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            End If
            Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket
            PuntatoreOggettoTicket = GrigliaDatiVB.Rows(e.RowIndex).Tag
            ' Exactly one selected row: every item is enabled, including the ones that need a
            ' single call, such as Proprietà, the export group, Stampa and TrovaOggetto.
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
                ' Any count other than one, zero included, lands here. Proprietà, the whole export
                ' group, Stampa and TrovaOggetto are disabled because they work on one call.
                ' Estrai, the assignment, approval, work, suspension, closing, cancellation and
                ' layout items, Colonne and Elimina stay enabled and apply to the whole selection.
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
            'serve ad inibire le opzioni di cancella, comunica stato, ecc. qualora non 
            'ci fosse nessuna riga selezionata e si clicchi su una colonna 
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
            ' Every branch of these handlers that sets Aggiorna sets it to True, so a refresh is
            ' available from any click position.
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
    ''' Runs after a column's display position changes, for example after a drag and drop of a
    ''' header. The base handler runs first. Then the display index of every grid column is stored,
    ''' by column name, in the table object of the current list type, and the order is written once
    ''' after the loop.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs)
        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)

        'memorizzo l'ordine delle colonne in caso di drag and drop delle colonne
        Dim i As Integer
        Select Case TipoElencoCorrente_internal
            Case TipoElencoChiamate.CHIAMATE_APERTE
                ' All columns are recorded, not only e.Column, because moving one column shifts
                ' the others. Example: A, B and C sit at positions 0, 1 and 2; dragging C to the
                ' front gives C=0, A=1 and B=2, so all three indexes change.
                For i = 0 To GrigliaDatiVB.Columns.Count - 1
                    TabellaChiamateAperte_internal.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns(i).Name, GrigliaDatiVB.Columns(i).DisplayIndex)
                Next
                ' ScriviChiaveOrdineColonne is called only after the loop, so it sees the full set
                ' of positions rather than a partly updated one.
                TabellaChiamateAperte_internal.ScriviChiaveOrdineColonne("")

            ' Closed calls follow the same steps on their own table object, so the open and closed
            ' lists keep separate column orders. Any other list type saves nothing.
            Case TipoElencoChiamate.CHIAMATE_CHIUSE
                For i = 0 To GrigliaDatiVB.Columns.Count - 1
                    TabellaChiamateChiuse_internal.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns(i).Name, GrigliaDatiVB.Columns(i).DisplayIndex)
                Next
                TabellaChiamateChiuse_internal.ScriviChiaveOrdineColonne("")
        End Select

    End Sub


End Class

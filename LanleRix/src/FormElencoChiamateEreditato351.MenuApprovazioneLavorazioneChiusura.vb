' Eight menu handlers apply one bulk operation each (disapprove, remove disapproval, start work,
' stop work, suspend, reactivate, close, reopen, cancel) to the tickets selected in GrigliaDatiVB.
' Every handler runs the same steps in the same order. It builds a sorted map from a readable
' ticket code to the PuntatoreOggettoTicket stored in each selected row's Tag, rejects an empty
' selection, and asks for a Yes/No confirmation worded for one or many tickets. On Yes it passes
' the map and a TipoLogElaborazioneMultiplaTicket value to
' FormTicketElaborazioneMultiplaLog350.ShowDialogConDati, together with the inherited server,
' database and timeout fields. Afterwards it re-reads every selected row with
' LeggiRigaTabellaChiamate. The handlers differ only in their two confirmation texts and in that
' operation value.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Codifica
Imports LanleRix.InizializzazioneClient

Partial Public Class FormElencoChiamateEreditato351
    Inherits FormElencoChiamateEreditatoGenerico

    ''' <summary>
    ''' Disapproves the selected tickets through the multi-ticket log dialog using
    ''' LOG_DISAPPROVAZIONE, then refreshes their grid rows; the sibling handlers below repeat this
    ''' exact sequence with other texts and operation values.
    ''' </summary>
    Private Sub MenuStripChiamateApprovazioneDisapprovaEChiudi_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripChiamateApprovazioneDisapprovaEChiudi.Click
        Dim PuntatoreTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket
        Dim FormTestoElaborazioneLog As New FormTicketElaborazioneMultiplaLog350
        Dim FormWorkinfo As New FormInserimentoWorkinfo350
        Dim Risposta As DialogResult
        Dim i As Integer, NumeroElementiSelezionati As Integer
        ' Keyed by the readable ticket code rather than by row position, so the dialog receives
        ' the tickets ordered by that string and not in the order the grid reports its selection.
        Dim Arr As New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoTicket)
        ' The selection count is read once here and drives both the collection loop and the
        ' zero/one/many choice below.
        NumeroElementiSelezionati = GrigliaDatiVB.SelectedRows.Count
        ' The list was just created, so this Clear has no effect on the result; the map always
        ' starts empty for each click.
        Arr.Clear()
        For i = 0 To NumeroElementiSelezionati - 1
            ' Each row's Tag is expected to hold the ticket pointer placed there when the row was
            ' loaded; the assignment converts the Object implicitly, so a row whose Tag holds
            ' another type makes the conversion fail at run time.
            PuntatoreTicket = GrigliaDatiVB.SelectedRows(i).Tag()
            ' The call type code is resolved from the organization SID and call type SID through
            ' LogiXSP_internal, using the form's server and database names, once per selected row.
            Dim CT As String = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntatoreTicket.SIDOrganizzazione, PuntatoreTicket.SIDTipoChiamata)
            ' The key becomes code-year-number; for example type code T, year Y and number 15 give
            ' "T-Y-15".
            CT &= "-" & CStr(PuntatoreTicket.AnnoRiferimento)
            CT &= "-" & CStr(PuntatoreTicket.NumeroChiamata)
            ' SortedList.Add raises an ArgumentException if two selected rows produce the same
            ' key. Keys compare as strings, so "T-Y-10" sorts before "T-Y-9".
            Arr.Add(CT, PuntatoreTicket)
        Next i
        ' The empty case is tested only after the loop, which simply runs zero times when nothing
        ' is selected, so the map is empty and the handler leaves before any dialog is opened.
        If NumeroElementiSelezionati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf NumeroElementiSelezionati = 1 Then
            Risposta = MsgBox(My.Resources.Il_ticket_selezionato_sarà_disapprovato & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        Else
            Risposta = MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_disapprovati & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        End If
        ' Answering No leaves the tickets and the grid untouched; the map built above is
        ' discarded.
        If Risposta = DialogResult.Yes Then
            ' The dialog receives the whole keyed map at once and the operation value that selects
            ' disapproval.
            FormTestoElaborazioneLog.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaTicket.LOG_DISAPPROVAZIONE, Arr)
            ' SelectedRows.Count is read again after the modal dialog closes, and each row is
            ' refreshed by its grid index, so the rows shown reflect the state after the
            ' operation.
            For i = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                Me.LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(i).Index, ModuloInizio.GUID_NULLO, 0, 0)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Removes the disapproval from the selected tickets by the same steps as the disapprove
    ''' handler, with LOG_DISAPPROVAZIONE_RIMUOVI.
    ''' </summary>
    Private Sub MenuStripChiamateApprovazioneRimuoviDisapprovazione_Click(sender As Object, e As System.EventArgs) Handles MenuStripChiamateApprovazioneRimuoviDisapprovazione.Click
        Dim PuntatoreTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket
        Dim FormTestoElaborazioneLog As New FormTicketElaborazioneMultiplaLog350
        Dim FormWorkinfo As New FormInserimentoWorkinfo350
        Dim Risposta As DialogResult
        Dim i As Integer, NumeroElementiSelezionati As Integer
        ' Same code-to-ticket map as above; duplicate keys raise on Add and ordering follows
        ' string comparison of the key.
        Dim Arr As New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoTicket)
        NumeroElementiSelezionati = GrigliaDatiVB.SelectedRows.Count
        Arr.Clear()
        For i = 0 To NumeroElementiSelezionati - 1
            PuntatoreTicket = GrigliaDatiVB.SelectedRows(i).Tag()
            Dim CT As String = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntatoreTicket.SIDOrganizzazione, PuntatoreTicket.SIDTipoChiamata)
            CT &= "-" & CStr(PuntatoreTicket.AnnoRiferimento)
            CT &= "-" & CStr(PuntatoreTicket.NumeroChiamata)
            ' For example, type code T, year Y and number 7 are stored under "T-Y-7".
            Arr.Add(CT, PuntatoreTicket)
        Next i
        ' With no selection the loop above did nothing and only the error box is shown.
        If NumeroElementiSelezionati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf NumeroElementiSelezionati = 1 Then
            Risposta = MsgBox(My.Resources.La_disapprovazione_del_ticket_sarà_rimossa & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        Else
            Risposta = MsgBox(My.Resources.La_disapprovazione_sarà_rimossa_a_tutti_i_ticket_selezionati & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        End If
        ' Only an explicit Yes reaches the dialog; No ends the click without effect.
        If Risposta = DialogResult.Yes Then
            ' LOG_DISAPPROVAZIONE_RIMUOVI is the only argument that differs from the disapprove
            ' handler's call.
            FormTestoElaborazioneLog.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaTicket.LOG_DISAPPROVAZIONE_RIMUOVI, Arr)
            ' Each row still selected after the dialog is re-read so its displayed state is
            ' current.
            For i = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                Me.LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(i).Index, ModuloInizio.GUID_NULLO, 0, 0)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Starts work on the selected tickets, passing LOG_INIZIO_LAVORAZIONE to the dialog after the
    ''' usual selection, check and confirmation steps.
    ''' </summary>
    Private Sub MenuStripChiamateLavorazioneAvvia_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripChiamateLavorazioneAvvia.Click
        Dim PuntatoreTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket
        Dim FormTestoElaborazioneLog As New FormTicketElaborazioneMultiplaLog350
        Dim FormWorkinfo As New FormInserimentoWorkinfo350
        Dim Risposta As DialogResult
        Dim i As Integer, NumeroElementiSelezionati As Integer
        ' Keys are code-year-number strings, so the dialog sees tickets in alphabetical key order.
        Dim Arr As New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoTicket)
        NumeroElementiSelezionati = GrigliaDatiVB.SelectedRows.Count
        Arr.Clear()
        For i = 0 To NumeroElementiSelezionati - 1
            PuntatoreTicket = GrigliaDatiVB.SelectedRows(i).Tag()
            Dim CT As String = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntatoreTicket.SIDOrganizzazione, PuntatoreTicket.SIDTipoChiamata)
            CT &= "-" & CStr(PuntatoreTicket.AnnoRiferimento)
            CT &= "-" & CStr(PuntatoreTicket.NumeroChiamata)
            ' Two rows yielding the same code-year-number key would make Add raise before any
            ' confirmation appears.
            Arr.Add(CT, PuntatoreTicket)
        Next i
        ' The guard runs after collection; an empty selection leaves the map empty and exits here.
        If NumeroElementiSelezionati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf NumeroElementiSelezionati = 1 Then
            Risposta = MsgBox(My.Resources.Il_ticket_selezionato_avvierà_il_processo_di_lavorazione & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        Else
            Risposta = MsgBox(My.Resources.Tutti_i_ticket_selezionati_avvieranno_il_processo_di_lavorazione & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        End If
        ' The process-start operation runs only on Yes.
        If Risposta = DialogResult.Yes Then
            ' The log dialog is given the start-of-work operation value and the same server,
            ' database and timeout as the other handlers.
            FormTestoElaborazioneLog.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaTicket.LOG_INIZIO_LAVORAZIONE, Arr)
            ' Rows are refreshed by grid index using the selection as it stands after the dialog.
            For i = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                Me.LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(i).Index, ModuloInizio.GUID_NULLO, 0, 0)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Stops work on the selected tickets, passing LOG_FINE_LAVORAZIONE to the dialog after the
    ''' same selection, check and confirmation steps.
    ''' </summary>
    Private Sub MenuStripChiamateLavorazioneArresta_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripChiamateLavorazioneArresta.Click
        Dim PuntatoreTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket
        Dim FormTestoElaborazioneLog As New FormTicketElaborazioneMultiplaLog350
        Dim FormWorkinfo As New FormInserimentoWorkinfo350
        Dim Risposta As DialogResult
        Dim i As Integer, NumeroElementiSelezionati As Integer
        ' Same map as in the other handlers, ordered by the code-year-number string.
        Dim Arr As New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoTicket)
        NumeroElementiSelezionati = GrigliaDatiVB.SelectedRows.Count
        Arr.Clear()
        For i = 0 To NumeroElementiSelezionati - 1
            PuntatoreTicket = GrigliaDatiVB.SelectedRows(i).Tag()
            Dim CT As String = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntatoreTicket.SIDOrganizzazione, PuntatoreTicket.SIDTipoChiamata)
            CT &= "-" & CStr(PuntatoreTicket.AnnoRiferimento)
            CT &= "-" & CStr(PuntatoreTicket.NumeroChiamata)
            ' A repeated key raises an ArgumentException here, before the user is asked anything.
            Arr.Add(CT, PuntatoreTicket)
        Next i
        ' An empty selection shows the critical message and returns before asking for
        ' confirmation.
        If NumeroElementiSelezionati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf NumeroElementiSelezionati = 1 Then
            Risposta = MsgBox(My.Resources.Il_ticket_selezionato_arresterà_il_processo_di_lavorazione & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        Else
            Risposta = MsgBox(My.Resources.Tutti_i_ticket_selezionati_arresteranno_il_processo_di_lavorazione & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        End If
        ' A No answer skips both the dialog and the refresh.
        If Risposta = DialogResult.Yes Then
            ' The stop operation differs from the start handler only by this value and by the
            ' confirmation texts.
            FormTestoElaborazioneLog.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaTicket.LOG_FINE_LAVORAZIONE, Arr)
            ' The refresh reads SelectedRows anew rather than reusing the earlier count.
            For i = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                Me.LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(i).Index, ModuloInizio.GUID_NULLO, 0, 0)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Suspends the selected tickets with LOG_SOSPENSIONE, following the shared collect, check,
    ''' confirm, process and refresh order.
    ''' </summary>
    Private Sub MenuStripChiamateSospensioneSospendi_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripChiamateSospensioneSospendi.Click
        Dim PuntatoreTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket
        Dim FormTestoElaborazioneLog As New FormTicketElaborazioneMultiplaLog350
        Dim FormWorkinfo As New FormInserimentoWorkinfo350
        Dim Risposta As DialogResult
        Dim i As Integer, NumeroElementiSelezionati As Integer
        ' The key string fixes the order in which tickets reach the dialog, for instance "T-Y-100"
        ' before "T-Y-20".
        Dim Arr As New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoTicket)
        NumeroElementiSelezionati = GrigliaDatiVB.SelectedRows.Count
        Arr.Clear()
        For i = 0 To NumeroElementiSelezionati - 1
            PuntatoreTicket = GrigliaDatiVB.SelectedRows(i).Tag()
            Dim CT As String = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntatoreTicket.SIDOrganizzazione, PuntatoreTicket.SIDTipoChiamata)
            CT &= "-" & CStr(PuntatoreTicket.AnnoRiferimento)
            CT &= "-" & CStr(PuntatoreTicket.NumeroChiamata)
            ' The ticket pointer itself is stored as the value, so the dialog works on the same
            ' objects that sit in the row Tags.
            Arr.Add(CT, PuntatoreTicket)
        Next i
        ' Zero selected rows end the handler after the warning.
        If NumeroElementiSelezionati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf NumeroElementiSelezionati = 1 Then
            Risposta = MsgBox(My.Resources.Il_ticket_selezionato_sarà_sospeso & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        Else
            Risposta = MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_sospesi & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        End If
        ' Suspension goes ahead only after an explicit Yes.
        If Risposta = DialogResult.Yes Then
            ' The dialog carries out the suspension for every entry in the map.
            FormTestoElaborazioneLog.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaTicket.LOG_SOSPENSIONE, Arr)
            ' Each selected row is reloaded afterwards so suspended tickets show their new state.
            For i = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                Me.LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(i).Index, ModuloInizio.GUID_NULLO, 0, 0)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reactivates suspended tickets with LOG_RIATTIVAZIONE; apart from the texts and that value it
    ''' is identical to the suspend handler.
    ''' </summary>
    Private Sub MenuStripChiamateSospensioneRiattiva_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripChiamateSospensioneRiattiva.Click
        Dim PuntatoreTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket
        Dim FormTestoElaborazioneLog As New FormTicketElaborazioneMultiplaLog350
        Dim FormWorkinfo As New FormInserimentoWorkinfo350
        Dim Risposta As DialogResult
        Dim i As Integer, NumeroElementiSelezionati As Integer
        ' Tickets are collected into the key-sorted map exactly as for suspension.
        Dim Arr As New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoTicket)
        NumeroElementiSelezionati = GrigliaDatiVB.SelectedRows.Count
        Arr.Clear()
        For i = 0 To NumeroElementiSelezionati - 1
            PuntatoreTicket = GrigliaDatiVB.SelectedRows(i).Tag()
            Dim CT As String = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntatoreTicket.SIDOrganizzazione, PuntatoreTicket.SIDTipoChiamata)
            CT &= "-" & CStr(PuntatoreTicket.AnnoRiferimento)
            CT &= "-" & CStr(PuntatoreTicket.NumeroChiamata)
            ' A duplicate code-year-number key from two rows makes Add raise.
            Arr.Add(CT, PuntatoreTicket)
        Next i
        ' The empty-selection guard follows the collection loop, which has no work to do when the
        ' count is zero.
        If NumeroElementiSelezionati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf NumeroElementiSelezionati = 1 Then
            Risposta = MsgBox(My.Resources.Il_ticket_selezionato_sarà_riattivato & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        Else
            Risposta = MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_riattivati & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        End If
        ' No or a closed box yields no action.
        If Risposta = DialogResult.Yes Then
            ' The reactivation operation is handed to the dialog with the collected map.
            FormTestoElaborazioneLog.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaTicket.LOG_RIATTIVAZIONE, Arr)
            ' The rows selected after the dialog are re-read one by one through their grid index.
            For i = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                Me.LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(i).Index, ModuloInizio.GUID_NULLO, 0, 0)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Closes the selected tickets with LOG_CHIUSURA after the shared collection, empty check and
    ''' confirmation.
    ''' </summary>
    Private Sub MenuStripChiamateChiusuraChiudi_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripChiamateChiusuraChiudi.Click
        Dim PuntatoreTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket
        Dim FormTestoElaborazioneLog As New FormTicketElaborazioneMultiplaLog350
        Dim FormWorkinfo As New FormInserimentoWorkinfo350
        Dim Risposta As DialogResult
        Dim i As Integer, NumeroElementiSelezionati As Integer
        ' The map orders tickets by code-year-number string for the dialog.
        Dim Arr As New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoTicket)
        NumeroElementiSelezionati = GrigliaDatiVB.SelectedRows.Count
        Arr.Clear()
        For i = 0 To NumeroElementiSelezionati - 1
            PuntatoreTicket = GrigliaDatiVB.SelectedRows(i).Tag()
            Dim CT As String = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntatoreTicket.SIDOrganizzazione, PuntatoreTicket.SIDTipoChiamata)
            CT &= "-" & CStr(PuntatoreTicket.AnnoRiferimento)
            CT &= "-" & CStr(PuntatoreTicket.NumeroChiamata)
            ' For example, code T, year Y and number 3 are added as "T-Y-3"; a second row with the
            ' same values would raise here.
            Arr.Add(CT, PuntatoreTicket)
        Next i
        ' With nothing selected the critical box is shown and the method returns.
        If NumeroElementiSelezionati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf NumeroElementiSelezionati = 1 Then
            Risposta = MsgBox(My.Resources.Il_ticket_selezionato_sarà_chiuso & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        Else
            Risposta = MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_chiusi & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        End If
        ' Closing proceeds only on Yes.
        If Risposta = DialogResult.Yes Then
            ' The closure operation value is passed with the map of the selected tickets.
            FormTestoElaborazioneLog.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaTicket.LOG_CHIUSURA, Arr)
            ' Selected rows are refreshed after the dialog so their closed state is displayed.
            For i = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                Me.LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(i).Index, ModuloInizio.GUID_NULLO, 0, 0)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reopens the selected tickets with LOG_RIAPERTURA, mirroring the close handler apart from
    ''' texts and operation value.
    ''' </summary>
    Private Sub MenuStripChiamateChiusuraRiapri_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripChiamateChiusuraRiapri.Click
        Dim PuntatoreTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket
        Dim FormTestoElaborazioneLog As New FormTicketElaborazioneMultiplaLog350
        Dim FormWorkinfo As New FormInserimentoWorkinfo350
        Dim Risposta As DialogResult
        Dim i As Integer, NumeroElementiSelezionati As Integer
        ' Same sorted map as in the close handler, keyed by the code-year-number string.
        Dim Arr As New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoTicket)
        NumeroElementiSelezionati = GrigliaDatiVB.SelectedRows.Count
        Arr.Clear()
        For i = 0 To NumeroElementiSelezionati - 1
            PuntatoreTicket = GrigliaDatiVB.SelectedRows(i).Tag()
            Dim CT As String = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntatoreTicket.SIDOrganizzazione, PuntatoreTicket.SIDTipoChiamata)
            CT &= "-" & CStr(PuntatoreTicket.AnnoRiferimento)
            CT &= "-" & CStr(PuntatoreTicket.NumeroChiamata)
            ' Add raises on a repeated key, stopping the handler before confirmation.
            Arr.Add(CT, PuntatoreTicket)
        Next i
        ' An empty selection exits after the warning, before the dialog is created or shown.
        If NumeroElementiSelezionati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf NumeroElementiSelezionati = 1 Then
            Risposta = MsgBox(My.Resources.Il_ticket_selezionato_sarà_riaperto & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        Else
            Risposta = MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_riaperti & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        End If
        ' Reopening runs only on Yes.
        If Risposta = DialogResult.Yes Then
            ' The reopen operation value is passed to the dialog together with the map of selected
            ' tickets.
            FormTestoElaborazioneLog.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaTicket.LOG_RIAPERTURA, Arr)
            ' Each selected row is reloaded by index once the dialog has closed.
            For i = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                Me.LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(i).Index, ModuloInizio.GUID_NULLO, 0, 0)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Cancels the selected tickets with LOG_ANNULLAMENTO through the same collect, check, confirm,
    ''' process and refresh sequence.
    ''' </summary>
    Private Sub MenuStripChiamateAnnullamentoAnnulla_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripChiamateAnnullamentoAnnulla.Click
        Dim PuntatoreTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket
        Dim FormTestoElaborazioneLog As New FormTicketElaborazioneMultiplaLog350
        Dim FormWorkinfo As New FormInserimentoWorkinfo350
        Dim Risposta As DialogResult
        Dim i As Integer, NumeroElementiSelezionati As Integer
        ' The map holds each ticket under its code-year-number key in string order.
        Dim Arr As New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoTicket)
        NumeroElementiSelezionati = GrigliaDatiVB.SelectedRows.Count
        Arr.Clear()
        For i = 0 To NumeroElementiSelezionati - 1
            PuntatoreTicket = GrigliaDatiVB.SelectedRows(i).Tag()
            Dim CT As String = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntatoreTicket.SIDOrganizzazione, PuntatoreTicket.SIDTipoChiamata)
            CT &= "-" & CStr(PuntatoreTicket.AnnoRiferimento)
            CT &= "-" & CStr(PuntatoreTicket.NumeroChiamata)
            ' Two selected rows resolving to the same key make Add raise an ArgumentException.
            Arr.Add(CT, PuntatoreTicket)
        Next i
        ' No selection shows the critical message and leaves before confirmation.
        If NumeroElementiSelezionati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf NumeroElementiSelezionati = 1 Then
            Risposta = MsgBox(My.Resources.Il_ticket_selezionato_sarà_annullato & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        Else
            Risposta = MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_annullati & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        End If
        ' Cancellation happens only after an explicit Yes.
        If Risposta = DialogResult.Yes Then
            ' The cancellation operation value is passed with the collected tickets.
            FormTestoElaborazioneLog.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaTicket.LOG_ANNULLAMENTO, Arr)
            ' Every row still selected is re-read so the grid reflects the cancellation.
            For i = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                Me.LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(i).Index, ModuloInizio.GUID_NULLO, 0, 0)
            Next
        End If
    End Sub

End Class

' Adds click handlers for nine ticket state commands on the call list: disapproval and its
' removal, start and stop of work, suspension and reactivation, closing and reopening, and
' cancellation. Every handler follows the same path. It reads the selected grid rows and turns the
' PuntatoreOggettoTicket in each row's Tag into a keyed SortedList. It then asks a Yes/No question
' worded for one or many tickets. On Yes it passes the list and a
' TipoLogElaborazioneMultiplaTicket value to a new FormTicketElaborazioneMultiplaLog350 through
' ShowDialogConDati, then hands each still-selected row to LeggiRigaTabellaChiamate. The handlers
' share the form's grid and the fields NomeServer_internal, NomeDataBase_internal,
' ConnectionTimeOut_internal and LogiXSP_internal, and keep nothing between clicks.
#Region " Option "

Option Explicit On
Option Strict On

#End Region

#Region " Imports "

Imports LanleRix.StoredProcedures

#End Region

Partial Public Class FormElencoChiamateEreditato350
    Inherits FormElencoChiamateEreditatoGenerico

#Region " Variabili private di form "
#End Region

#Region "Gestione dei comandi / menù del form"

    ''' <summary>
    ''' Disapproves the selected tickets in one batch logged as LOG_DISAPPROVAZIONE. Only the
    ''' confirmation texts and that log value set it apart from the other eight handlers, so a
    ''' change to the shared flow has to be repeated in each of them.
    ''' </summary>
    Private Sub MenuStripChiamateApprovazioneDisapprovaEChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        MenuStripChiamateApprovazioneDisapprovaEChiudi.Click

        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket
        ' Keyed by a readable ticket code, so the batch holds each ticket once and enumerates in
        ' string order of those codes.
        Dim colPuntatoreOggettoTicket As System.Collections.Generic.SortedList(Of String, PuntatoreOggettoTicket)
        ' A new dialog instance is made on every click, so nothing from an earlier batch carries
        ' over.
        Dim fetcm As New FormTicketElaborazioneMultiplaLog350
        Dim fiw As New FormInserimentoWorkinfo350

        Dim KEY As String

        Dim result As DialogResult
        Dim nsel As Integer
        Dim ind As Integer
        Dim i As Integer

        'Ricerco quali e quanti tickets sono selezionati
        colPuntatoreOggettoTicket = New Generic.SortedList(Of String, PuntatoreOggettoTicket)
        ' Read once: it decides how many rows are collected and which of the three branches below
        ' runs.
        nsel = GrigliaDatiVB.SelectedRows.Count
        colPuntatoreOggettoTicket.Clear()
        ' With no selection the range 0 To -1 is empty, so the loop is skipped and the nsel = 0
        ' branch reports the error.
        For i = 0 To nsel - 1
            ' Each grid row must carry its PuntatoreOggettoTicket in Tag. A Tag of another type
            ' makes this cast throw InvalidCastException, which ends the handler before any
            ' question is asked.
            PuntatoreOggettoTicket = CType(GrigliaDatiVB.SelectedRows(i).Tag, PuntatoreOggettoTicket)

            ' The key starts with the call type code looked up from the organization and call type
            ' ids. The lookup runs once per selected row and before confirmation, so answering No
            ' still costs these calls.
            KEY = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, _
                                                                    NomeDataBase_internal, _
                                                                    PuntatoreOggettoTicket.SIDOrganizzazione, _
                                                                    PuntatoreOggettoTicket.SIDTipoChiamata)
            ' With code "T", AnnoRiferimento 5 and NumeroChiamata 17 the key becomes "T-5-17"; the
            ' dashes keep it apart from "T-51-7".
            KEY &= "-" & PuntatoreOggettoTicket.AnnoRiferimento
            KEY &= "-" & PuntatoreOggettoTicket.NumeroChiamata

            ' SortedList.Add throws ArgumentException on a key already present, so two selected
            ' rows that yield the same code, year and number stop the handler here.
            colPuntatoreOggettoTicket.Add(KEY, PuntatoreOggettoTicket)
        Next

        'Faccio una richiesta di conferma solo se è selezionato almeno 1 ticket
        If nsel = 0 Then
            'Messaggio di errore
            MsgBox(My.Resources.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ' Leaving here is what lets the Yes check below read result safely: every path that
            ' reaches it has assigned result in one of the two confirmation branches.
            Exit Sub
        ElseIf nsel = 1 Then
            'Richiesta di conferma per elaborazione non multipla
            result = CType(MsgBox(My.Resources.Il_ticket_selezionato_sarà_disapprovato & ". " & My.Resources.Confermi_l_esecuzione, _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                    My.Resources.Attenzione), _
                                    System.Windows.Forms.DialogResult)
        Else
            'Richiesta di conferma per elaborazione multipla
            result = CType(MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_disapprovati & ". " & My.Resources.Confermi_l_esecuzione, _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                    My.Resources.Attenzione), _
                                    System.Windows.Forms.DialogResult)
        End If

        'Effettuo l'elaborazione multipla dei ticket selezionati
        If result = System.Windows.Forms.DialogResult.Yes Then
            ' The whole batch goes to the dialog in one call, and the per-ticket work and its log
            ' are left to it in LOG_DISAPPROVAZIONE mode. The rows below are touched only after it
            ' returns.
            fetcm.ShowDialogConDati(NomeServer_internal, _
                                    NomeDataBase_internal, _
                                    ConnectionTimeOut_internal, _
                                    TipoLogElaborazioneMultiplaTicket.LOG_DISAPPROVAZIONE, _
                                    colPuntatoreOggettoTicket)
            ' The count is read again instead of reusing nsel, so this pass covers whatever is
            ' selected when the dialog closes.
            For i = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                ' Index is the row's position in the grid; it is used instead of i because
                ' SelectedRows is not ordered by grid position.
                ind = GrigliaDatiVB.SelectedRows(i).Index
                ' Each selected row goes to LeggiRigaTabellaChiamate with ModuloInizio.GUID_NULLO
                ' and two zeros, so the grid is updated for the rows the batch just processed.
                LeggiRigaTabellaChiamate(ind, ModuloInizio.GUID_NULLO, 0, 0)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Removes the disapproval from the selected tickets in a batch logged as
    ''' LOG_DISAPPROVAZIONE_RIMUOVI. It asks its own question and otherwise runs the same steps as
    ''' the disapproval handler.
    ''' </summary>
    Private Sub MenuStripChiamateApprovazioneRimuoviDisapprovazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        MenuStripChiamateApprovazioneRimuoviDisapprovazione.Click

        ' Reassigned on every loop pass; it only carries the current row's ticket from the cast to
        ' the key and the list.
        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket
        Dim colPuntatoreOggettoTicket As System.Collections.Generic.SortedList(Of String, PuntatoreOggettoTicket)
        Dim fetcm As New FormTicketElaborazioneMultiplaLog350
        Dim fiw As New FormInserimentoWorkinfo350

        Dim KEY As String

        Dim result As DialogResult
        Dim nsel As Integer
        Dim ind As Integer
        Dim i As Integer

        'Ricerco quali e quanti tickets sono selezionati
        colPuntatoreOggettoTicket = New Generic.SortedList(Of String, PuntatoreOggettoTicket)
        ' A count of 1 selects the singular message and any larger count the plural one; the
        ' processing that follows is the same for both.
        nsel = GrigliaDatiVB.SelectedRows.Count
        colPuntatoreOggettoTicket.Clear()
        For i = 0 To nsel - 1
            ' This cast and the lookup below run even if the user later answers No, so a bad Tag
            ' fails before the question appears.
            PuntatoreOggettoTicket = CType(GrigliaDatiVB.SelectedRows(i).Tag, PuntatoreOggettoTicket)

            ' The code returned here forms the first part of the key, so tickets of different call
            ' types sort apart.
            KEY = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, _
                                                                    NomeDataBase_internal, _
                                                                    PuntatoreOggettoTicket.SIDOrganizzazione, _
                                                                    PuntatoreOggettoTicket.SIDTipoChiamata)
            KEY &= "-" & PuntatoreOggettoTicket.AnnoRiferimento
            ' Keys compare as strings, not numbers: "T-5-100" sorts before "T-5-17" because the
            ' character '0' comes before '7'.
            KEY &= "-" & PuntatoreOggettoTicket.NumeroChiamata

            ' A duplicate key throws here, mid-loop, and nothing is sent for processing.
            colPuntatoreOggettoTicket.Add(KEY, PuntatoreOggettoTicket)
        Next

        'Faccio una richiesta di conferma solo se è selezionato almeno 1 ticket
        If nsel = 0 Then
            'Messaggio di errore
            MsgBox(My.Resources.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ' Past this point exactly one question is shown. Its MsgBoxResult is cast to
            ' DialogResult, which works because Yes has the value 6 in both enumerations.
            Exit Sub
        ElseIf nsel = 1 Then
            'Richiesta di conferma per elaborazione non multipla
            result = CType(MsgBox(My.Resources.La_disapprovazione_del_ticket_sarà_rimossa & ". " & My.Resources.Confermi_l_esecuzione, _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                    My.Resources.Attenzione), _
                                    System.Windows.Forms.DialogResult)
        Else
            'Richiesta di conferma per elaborazione multipla
            result = CType(MsgBox(My.Resources.La_disapprovazione_sarà_rimossa_a_tutti_i_ticket_selezionati & ". " & My.Resources.Confermi_l_esecuzione, _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                    My.Resources.Attenzione), _
                                    System.Windows.Forms.DialogResult)
        End If

        'Effettuo l'elaborazione multipla dei ticket selezionati
        If result = System.Windows.Forms.DialogResult.Yes Then
            ' LOG_DISAPPROVAZIONE_RIMUOVI tells the dialog which operation to apply and log for
            ' the tickets in the list.
            fetcm.ShowDialogConDati(NomeServer_internal, _
                                    NomeDataBase_internal, _
                                    ConnectionTimeOut_internal, _
                                    TipoLogElaborazioneMultiplaTicket.LOG_DISAPPROVAZIONE_RIMUOVI, _
                                    colPuntatoreOggettoTicket)
            ' Runs only after the modal dialog has closed, so it sees the state the batch left
            ' behind.
            For i = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                ind = GrigliaDatiVB.SelectedRows(i).Index
                LeggiRigaTabellaChiamate(ind, ModuloInizio.GUID_NULLO, 0, 0)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Starts work on the selected tickets in a batch logged as LOG_INIZIO_LAVORAZIONE, using the
    ''' same collect, confirm, process and refresh sequence as the other handlers.
    ''' </summary>
    Private Sub MenuStripChiamateLavorazioneAvvia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        MenuStripChiamateLavorazioneAvvia.Click

        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket
        Dim colPuntatoreOggettoTicket As System.Collections.Generic.SortedList(Of String, PuntatoreOggettoTicket)
        Dim fetcm As New FormTicketElaborazioneMultiplaLog350
        Dim fiw As New FormInserimentoWorkinfo350

        Dim KEY As String

        Dim result As DialogResult
        Dim nsel As Integer
        Dim ind As Integer
        Dim i As Integer

        'Ricerco quali e quanti tickets sono selezionati
        colPuntatoreOggettoTicket = New Generic.SortedList(Of String, PuntatoreOggettoTicket)
        ' Selection can mix any tickets; no check here looks at their current state, so whether
        ' work can start is left to the processing dialog.
        nsel = GrigliaDatiVB.SelectedRows.Count
        colPuntatoreOggettoTicket.Clear()
        ' One pass per selected row, in selection order; the SortedList reorders them by key
        ' whatever that order is.
        For i = 0 To nsel - 1
            PuntatoreOggettoTicket = CType(GrigliaDatiVB.SelectedRows(i).Tag, PuntatoreOggettoTicket)

            ' Uses the form's server and database names, so the lookup targets the same database
            ' the batch will use.
            KEY = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, _
                                                                    NomeDataBase_internal, _
                                                                    PuntatoreOggettoTicket.SIDOrganizzazione, _
                                                                    PuntatoreOggettoTicket.SIDTipoChiamata)
            KEY &= "-" & PuntatoreOggettoTicket.AnnoRiferimento
            KEY &= "-" & PuntatoreOggettoTicket.NumeroChiamata

            ' The list is filled before confirmation; answering No simply drops it.
            colPuntatoreOggettoTicket.Add(KEY, PuntatoreOggettoTicket)
        Next

        'Faccio una richiesta di conferma solo se è selezionato almeno 1 ticket
        If nsel = 0 Then
            'Messaggio di errore
            MsgBox(My.Resources.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ' The error box is shown with the Critical style and nothing is processed.
            Exit Sub
        ElseIf nsel = 1 Then
            'Richiesta di conferma per elaborazione non multipla
            result = CType(MsgBox(My.Resources.Il_ticket_selezionato_avvierà_il_processo_di_lavorazione & ". " & My.Resources.Confermi_l_esecuzione, _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                    My.Resources.Attenzione), _
                                    System.Windows.Forms.DialogResult)
        Else
            'Richiesta di conferma per elaborazione multipla
            result = CType(MsgBox(My.Resources.Tutti_i_ticket_selezionati_avvieranno_il_processo_di_lavorazione & ". " & My.Resources.Confermi_l_esecuzione, _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                    My.Resources.Attenzione), _
                                    System.Windows.Forms.DialogResult)
        End If

        'Effettuo l'elaborazione multipla dei ticket selezionati
        If result = System.Windows.Forms.DialogResult.Yes Then
            ' LOG_INIZIO_LAVORAZIONE is the only argument that differs from the other handlers'
            ' calls; connection values come from the form's fields.
            fetcm.ShowDialogConDati(NomeServer_internal, _
                                    NomeDataBase_internal, _
                                    ConnectionTimeOut_internal, _
                                    TipoLogElaborazioneMultiplaTicket.LOG_INIZIO_LAVORAZIONE, _
                                    colPuntatoreOggettoTicket)
            ' The refresh pass walks the selection by position in SelectedRows, not by the key
            ' order used for the batch.
            For i = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                ind = GrigliaDatiVB.SelectedRows(i).Index
                LeggiRigaTabellaChiamate(ind, ModuloInizio.GUID_NULLO, 0, 0)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Stops work on the selected tickets in a batch logged as LOG_FINE_LAVORAZIONE. The flow
    ''' matches the start handler, with its own question texts.
    ''' </summary>
    Private Sub MenuStripChiamateLavorazioneArresta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        MenuStripChiamateLavorazioneArresta.Click

        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket
        Dim colPuntatoreOggettoTicket As System.Collections.Generic.SortedList(Of String, PuntatoreOggettoTicket)
        Dim fetcm As New FormTicketElaborazioneMultiplaLog350
        Dim fiw As New FormInserimentoWorkinfo350

        Dim KEY As String

        Dim result As DialogResult
        Dim nsel As Integer
        Dim ind As Integer
        Dim i As Integer

        'Ricerco quali e quanti tickets sono selezionati
        colPuntatoreOggettoTicket = New Generic.SortedList(Of String, PuntatoreOggettoTicket)
        ' This count is used for the loop bound and the branch choice, and it is not read again
        ' until after processing.
        nsel = GrigliaDatiVB.SelectedRows.Count
        colPuntatoreOggettoTicket.Clear()
        For i = 0 To nsel - 1
            ' The cast reads each row's Tag as it stands now, so a row whose Tag was not set
            ' cannot be processed.
            PuntatoreOggettoTicket = CType(GrigliaDatiVB.SelectedRows(i).Tag, PuntatoreOggettoTicket)

            KEY = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, _
                                                                    NomeDataBase_internal, _
                                                                    PuntatoreOggettoTicket.SIDOrganizzazione, _
                                                                    PuntatoreOggettoTicket.SIDTipoChiamata)
            ' Year and number follow the call type code, so tickets of one type are grouped in the
            ' sorted list.
            KEY &= "-" & PuntatoreOggettoTicket.AnnoRiferimento
            KEY &= "-" & PuntatoreOggettoTicket.NumeroChiamata

            ' The sorted key order is the order in which the list enumerates the tickets for the
            ' dialog.
            colPuntatoreOggettoTicket.Add(KEY, PuntatoreOggettoTicket)
        Next

        'Faccio una richiesta di conferma solo se è selezionato almeno 1 ticket
        If nsel = 0 Then
            'Messaggio di errore
            MsgBox(My.Resources.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ' Exit Sub leaves the empty list and the unused dialog instance to be discarded.
            Exit Sub
        ElseIf nsel = 1 Then
            'Richiesta di conferma per elaborazione non multipla
            result = CType(MsgBox(My.Resources.Il_ticket_selezionato_arresterà_il_processo_di_lavorazione & ". " & My.Resources.Confermi_l_esecuzione, _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                    My.Resources.Attenzione), _
                                    System.Windows.Forms.DialogResult)
        Else
            'Richiesta di conferma per elaborazione multipla
            result = CType(MsgBox(My.Resources.Tutti_i_ticket_selezionati_arresteranno_il_processo_di_lavorazione & ". " & My.Resources.Confermi_l_esecuzione, _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                    My.Resources.Attenzione), _
                                    System.Windows.Forms.DialogResult)
        End If

        'Effettuo l'elaborazione multipla dei ticket selezionati
        If result = System.Windows.Forms.DialogResult.Yes Then
            ' LOG_FINE_LAVORAZIONE selects the stop operation and its log entry in the dialog.
            fetcm.ShowDialogConDati(NomeServer_internal, _
                                    NomeDataBase_internal, _
                                    ConnectionTimeOut_internal, _
                                    TipoLogElaborazioneMultiplaTicket.LOG_FINE_LAVORAZIONE, _
                                    colPuntatoreOggettoTicket)
            ' Rows still selected after the dialog are passed on by their grid position.
            For i = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                ind = GrigliaDatiVB.SelectedRows(i).Index
                LeggiRigaTabellaChiamate(ind, ModuloInizio.GUID_NULLO, 0, 0)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Suspends the selected tickets in a batch logged as LOG_SOSPENSIONE, with the same steps as
    ''' the other handlers.
    ''' </summary>
    Private Sub MenuStripChiamateSospensioneSospendi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        MenuStripChiamateSospensioneSospendi.Click

        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket
        Dim colPuntatoreOggettoTicket As System.Collections.Generic.SortedList(Of String, PuntatoreOggettoTicket)
        Dim fetcm As New FormTicketElaborazioneMultiplaLog350
        Dim fiw As New FormInserimentoWorkinfo350

        Dim KEY As String

        Dim result As DialogResult
        Dim nsel As Integer
        Dim ind As Integer
        Dim i As Integer

        'Ricerco quali e quanti tickets sono selezionati
        colPuntatoreOggettoTicket = New Generic.SortedList(Of String, PuntatoreOggettoTicket)
        ' Zero, one or more selected rows lead to the error box, the singular question or the
        ' plural question respectively.
        nsel = GrigliaDatiVB.SelectedRows.Count
        colPuntatoreOggettoTicket.Clear()
        For i = 0 To nsel - 1
            ' Every selected row contributes one entry, so the list size equals nsel unless a
            ' duplicate key throws first.
            PuntatoreOggettoTicket = CType(GrigliaDatiVB.SelectedRows(i).Tag, PuntatoreOggettoTicket)

            ' The call type code is looked up per row even when several rows share a call type;
            ' nothing caches it here.
            KEY = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, _
                                                                    NomeDataBase_internal, _
                                                                    PuntatoreOggettoTicket.SIDOrganizzazione, _
                                                                    PuntatoreOggettoTicket.SIDTipoChiamata)
            KEY &= "-" & PuntatoreOggettoTicket.AnnoRiferimento
            KEY &= "-" & PuntatoreOggettoTicket.NumeroChiamata

            ' Keying by code, year and number rather than by grid index lets the dialog receive
            ' the tickets in a stable order that does not depend on the grid layout.
            colPuntatoreOggettoTicket.Add(KEY, PuntatoreOggettoTicket)
        Next

        'Faccio una richiesta di conferma solo se è selezionato almeno 1 ticket
        If nsel = 0 Then
            'Messaggio di errore
            MsgBox(My.Resources.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ' With no selection the handler ends here, before any dialog is shown.
            Exit Sub
        ElseIf nsel = 1 Then
            'Richiesta di conferma per elaborazione non multipla
            result = CType(MsgBox(My.Resources.Il_ticket_selezionato_sarà_sospeso & ". " & My.Resources.Confermi_l_esecuzione, _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                    My.Resources.Attenzione), _
                                    System.Windows.Forms.DialogResult)
        Else
            'Richiesta di conferma per elaborazione multipla
            result = CType(MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_sospesi & ". " & My.Resources.Confermi_l_esecuzione, _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                    My.Resources.Attenzione), _
                                    System.Windows.Forms.DialogResult)
        End If

        'Effettuo l'elaborazione multipla dei ticket selezionati
        If result = System.Windows.Forms.DialogResult.Yes Then
            ' LOG_SOSPENSIONE selects the suspend operation; the dialog receives the full list
            ' built above.
            fetcm.ShowDialogConDati(NomeServer_internal, _
                                    NomeDataBase_internal, _
                                    ConnectionTimeOut_internal, _
                                    TipoLogElaborazioneMultiplaTicket.LOG_SOSPENSIONE, _
                                    colPuntatoreOggettoTicket)
            ' After suspension each selected row is passed on again so the grid matches the new
            ' state.
            For i = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                ind = GrigliaDatiVB.SelectedRows(i).Index
                LeggiRigaTabellaChiamate(ind, ModuloInizio.GUID_NULLO, 0, 0)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Reactivates suspended tickets in a batch logged as LOG_RIATTIVAZIONE, mirroring the suspend
    ''' handler with its own question texts.
    ''' </summary>
    Private Sub MenuStripChiamateSospensioneRiattiva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        MenuStripChiamateSospensioneRiattiva.Click

        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket
        Dim colPuntatoreOggettoTicket As System.Collections.Generic.SortedList(Of String, PuntatoreOggettoTicket)
        Dim fetcm As New FormTicketElaborazioneMultiplaLog350
        Dim fiw As New FormInserimentoWorkinfo350

        Dim KEY As String

        Dim result As DialogResult
        Dim nsel As Integer
        Dim ind As Integer
        Dim i As Integer

        'Ricerco quali e quanti tickets sono selezionati
        colPuntatoreOggettoTicket = New Generic.SortedList(Of String, PuntatoreOggettoTicket)
        ' Only rows selected at click time are collected; rows selected later are refreshed but
        ' never processed.
        nsel = GrigliaDatiVB.SelectedRows.Count
        colPuntatoreOggettoTicket.Clear()
        For i = 0 To nsel - 1
            ' The pointer stored in the row is what gets sent, so the row's Tag ties grid and
            ' batch together.
            PuntatoreOggettoTicket = CType(GrigliaDatiVB.SelectedRows(i).Tag, PuntatoreOggettoTicket)

            KEY = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, _
                                                                    NomeDataBase_internal, _
                                                                    PuntatoreOggettoTicket.SIDOrganizzazione, _
                                                                    PuntatoreOggettoTicket.SIDTipoChiamata)
            KEY &= "-" & PuntatoreOggettoTicket.AnnoRiferimento
            ' NumeroChiamata closes the key; together with type code and year it is expected to
            ' identify one ticket.
            KEY &= "-" & PuntatoreOggettoTicket.NumeroChiamata

            ' Same duplicate rule as the other handlers: Add throws if the key is already in the
            ' list.
            colPuntatoreOggettoTicket.Add(KEY, PuntatoreOggettoTicket)
        Next

        'Faccio una richiesta di conferma solo se è selezionato almeno 1 ticket
        If nsel = 0 Then
            'Messaggio di errore
            MsgBox(My.Resources.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ' Returning here skips the confirmation; result is never read on this path.
            Exit Sub
        ElseIf nsel = 1 Then
            'Richiesta di conferma per elaborazione non multipla
            result = CType(MsgBox(My.Resources.Il_ticket_selezionato_sarà_riattivato & ". " & My.Resources.Confermi_l_esecuzione, _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                    My.Resources.Attenzione), _
                                    System.Windows.Forms.DialogResult)
        Else
            'Richiesta di conferma per elaborazione multipla
            result = CType(MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_riattivati & ". " & My.Resources.Confermi_l_esecuzione, _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                    My.Resources.Attenzione), _
                                    System.Windows.Forms.DialogResult)
        End If

        'Effettuo l'elaborazione multipla dei ticket selezionati
        If result = System.Windows.Forms.DialogResult.Yes Then
            ' LOG_RIATTIVAZIONE asks the dialog to reactivate and log each ticket in the list.
            fetcm.ShowDialogConDati(NomeServer_internal, _
                                    NomeDataBase_internal, _
                                    ConnectionTimeOut_internal, _
                                    TipoLogElaborazioneMultiplaTicket.LOG_RIATTIVAZIONE, _
                                    colPuntatoreOggettoTicket)
            ' Uses SelectedRows afresh, so rows deselected meanwhile are not passed on.
            For i = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                ind = GrigliaDatiVB.SelectedRows(i).Index
                LeggiRigaTabellaChiamate(ind, ModuloInizio.GUID_NULLO, 0, 0)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Closes the selected tickets in a batch logged as LOG_CHIUSURA, using the shared collect,
    ''' confirm, process and refresh sequence.
    ''' </summary>
    Private Sub MenuStripChiamateChiusuraChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        MenuStripChiamateChiusuraChiudi.Click

        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket
        Dim colPuntatoreOggettoTicket As System.Collections.Generic.SortedList(Of String, PuntatoreOggettoTicket)
        Dim fetcm As New FormTicketElaborazioneMultiplaLog350
        Dim fiw As New FormInserimentoWorkinfo350

        Dim KEY As String

        Dim result As DialogResult
        Dim nsel As Integer
        Dim ind As Integer
        Dim i As Integer

        'Ricerco quali e quanti tickets sono selezionati
        colPuntatoreOggettoTicket = New Generic.SortedList(Of String, PuntatoreOggettoTicket)
        ' The branch on this value picks the closing question for one ticket or for many.
        nsel = GrigliaDatiVB.SelectedRows.Count
        colPuntatoreOggettoTicket.Clear()
        For i = 0 To nsel - 1
            ' Rows without a valid pointer in Tag make the handler fail here instead of being
            ' skipped.
            PuntatoreOggettoTicket = CType(GrigliaDatiVB.SelectedRows(i).Tag, PuntatoreOggettoTicket)

            ' The server and database names select where the code is read; the organization id is
            ' passed because call types are looked up per organization.
            KEY = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, _
                                                                    NomeDataBase_internal, _
                                                                    PuntatoreOggettoTicket.SIDOrganizzazione, _
                                                                    PuntatoreOggettoTicket.SIDTipoChiamata)
            KEY &= "-" & PuntatoreOggettoTicket.AnnoRiferimento
            KEY &= "-" & PuntatoreOggettoTicket.NumeroChiamata

            ' After the loop the list holds one entry per selected row, ordered by key.
            colPuntatoreOggettoTicket.Add(KEY, PuntatoreOggettoTicket)
        Next

        'Faccio una richiesta di conferma solo se è selezionato almeno 1 ticket
        If nsel = 0 Then
            'Messaggio di errore
            MsgBox(My.Resources.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ' The handler shows the error box and ends, so nothing is processed with an empty
            ' selection.
            Exit Sub
        ElseIf nsel = 1 Then
            'Richiesta di conferma per elaborazione non multipla
            result = CType(MsgBox(My.Resources.Il_ticket_selezionato_sarà_chiuso & ". " & My.Resources.Confermi_l_esecuzione, _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                    My.Resources.Attenzione), _
                                    System.Windows.Forms.DialogResult)
        Else
            'Richiesta di conferma per elaborazione multipla
            result = CType(MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_chiusi & ". " & My.Resources.Confermi_l_esecuzione, _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                    My.Resources.Attenzione), _
                                    System.Windows.Forms.DialogResult)
        End If

        'Effettuo l'elaborazione multipla dei ticket selezionati
        If result = System.Windows.Forms.DialogResult.Yes Then
            ' LOG_CHIUSURA selects the closing operation; the timeout is passed on with the
            ' connection data.
            fetcm.ShowDialogConDati(NomeServer_internal, _
                                    NomeDataBase_internal, _
                                    ConnectionTimeOut_internal, _
                                    TipoLogElaborazioneMultiplaTicket.LOG_CHIUSURA, _
                                    colPuntatoreOggettoTicket)
            ' Each row's grid index is used for the refresh, whatever position it had in the
            ' selection.
            For i = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                ind = GrigliaDatiVB.SelectedRows(i).Index
                LeggiRigaTabellaChiamate(ind, ModuloInizio.GUID_NULLO, 0, 0)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Reopens closed tickets in a batch logged as LOG_RIAPERTURA, the counterpart of the closing
    ''' handler.
    ''' </summary>
    Private Sub MenuStripChiamateChiusuraRiapri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MenuStripChiamateChiusuraRiapri.Click

        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket
        Dim colPuntatoreOggettoTicket As System.Collections.Generic.SortedList(Of String, PuntatoreOggettoTicket)
        Dim fetcm As New FormTicketElaborazioneMultiplaLog350
        Dim fiw As New FormInserimentoWorkinfo350

        Dim KEY As String

        Dim result As DialogResult
        Dim nsel As Integer
        Dim ind As Integer
        Dim i As Integer

        'Ricerco quali e quanti tickets sono selezionati
        colPuntatoreOggettoTicket = New Generic.SortedList(Of String, PuntatoreOggettoTicket)
        ' Captured before any lookup, so the question always matches the number of rows gathered.
        nsel = GrigliaDatiVB.SelectedRows.Count
        colPuntatoreOggettoTicket.Clear()
        For i = 0 To nsel - 1
            ' Reading Tag rather than cell values means the row's displayed text plays no part in
            ' choosing the ticket.
            PuntatoreOggettoTicket = CType(GrigliaDatiVB.SelectedRows(i).Tag, PuntatoreOggettoTicket)

            ' A failure in this lookup ends the handler before the question, leaving every ticket
            ' unchanged.
            KEY = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, _
                                                                    NomeDataBase_internal, _
                                                                    PuntatoreOggettoTicket.SIDOrganizzazione, _
                                                                    PuntatoreOggettoTicket.SIDTipoChiamata)
            KEY &= "-" & PuntatoreOggettoTicket.AnnoRiferimento
            KEY &= "-" & PuntatoreOggettoTicket.NumeroChiamata

            ' Entries go into the same SortedList that ShowDialogConDati receives below.
            colPuntatoreOggettoTicket.Add(KEY, PuntatoreOggettoTicket)
        Next

        'Faccio una richiesta di conferma solo se è selezionato almeno 1 ticket
        If nsel = 0 Then
            'Messaggio di errore
            MsgBox(My.Resources.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ' The critical message is the only feedback when nothing is selected.
            Exit Sub
        ElseIf nsel = 1 Then
            'Richiesta di conferma per elaborazione non multipla
            result = CType(MsgBox(My.Resources.Il_ticket_selezionato_sarà_riaperto & ". " & My.Resources.Confermi_l_esecuzione, _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                    My.Resources.Attenzione), _
                                    System.Windows.Forms.DialogResult)
        Else
            'Richiesta di conferma per elaborazione multipla
            result = CType(MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_riaperti & ". " & My.Resources.Confermi_l_esecuzione, _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                    My.Resources.Attenzione), _
                                    System.Windows.Forms.DialogResult)
        End If

        'Effettuo l'elaborazione multipla dei ticket selezionati
        If result = System.Windows.Forms.DialogResult.Yes Then
            ' LOG_RIAPERTURA selects the reopen operation for the listed tickets.
            fetcm.ShowDialogConDati(NomeServer_internal, _
                                    NomeDataBase_internal, _
                                    ConnectionTimeOut_internal, _
                                    TipoLogElaborazioneMultiplaTicket.LOG_RIAPERTURA, _
                                    colPuntatoreOggettoTicket)
            ' The second loop touches only selected rows; other rows in the grid are left as they
            ' are.
            For i = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                ind = GrigliaDatiVB.SelectedRows(i).Index
                LeggiRigaTabellaChiamate(ind, ModuloInizio.GUID_NULLO, 0, 0)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Cancels the selected tickets in a batch logged as LOG_ANNULLAMENTO, with the same steps and
    ''' duplicate-key rule as the other eight handlers.
    ''' </summary>
    Private Sub MenuStripChiamateAnnullamentoAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        MenuStripChiamateAnnullamentoAnnulla.Click

        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket
        Dim colPuntatoreOggettoTicket As System.Collections.Generic.SortedList(Of String, PuntatoreOggettoTicket)
        Dim fetcm As New FormTicketElaborazioneMultiplaLog350
        Dim fiw As New FormInserimentoWorkinfo350

        Dim KEY As String

        Dim result As DialogResult
        Dim nsel As Integer
        Dim ind As Integer
        Dim i As Integer

        'Ricerco quali e quanti tickets sono selezionati
        colPuntatoreOggettoTicket = New Generic.SortedList(Of String, PuntatoreOggettoTicket)
        ' Drives the loop bound and the choice between the error, singular and plural paths.
        nsel = GrigliaDatiVB.SelectedRows.Count
        colPuntatoreOggettoTicket.Clear()
        For i = 0 To nsel - 1
            ' As in every handler, the pointer comes from the row's Tag; a wrong type throws
            ' before the question.
            PuntatoreOggettoTicket = CType(GrigliaDatiVB.SelectedRows(i).Tag, PuntatoreOggettoTicket)

            ' The call type code heads the key; year and number are appended after it.
            KEY = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, _
                                                                    NomeDataBase_internal, _
                                                                    PuntatoreOggettoTicket.SIDOrganizzazione, _
                                                                    PuntatoreOggettoTicket.SIDTipoChiamata)
            KEY &= "-" & PuntatoreOggettoTicket.AnnoRiferimento
            KEY &= "-" & PuntatoreOggettoTicket.NumeroChiamata

            ' Each ticket is added under its code-year-number key; a repeat throws
            ' ArgumentException.
            colPuntatoreOggettoTicket.Add(KEY, PuntatoreOggettoTicket)
        Next

        'Faccio una richiesta di conferma solo se è selezionato almeno 1 ticket
        If nsel = 0 Then
            'Messaggio di errore
            MsgBox(My.Resources.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ' Ends with nothing processed and no dialog shown.
            Exit Sub
        ElseIf nsel = 1 Then
            'Richiesta di conferma per elaborazione non multipla
            result = CType(MsgBox(My.Resources.Il_ticket_selezionato_sarà_annullato & ". " & My.Resources.Confermi_l_esecuzione, _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                    My.Resources.Attenzione), _
                                    System.Windows.Forms.DialogResult)
        Else
            'Richiesta di conferma per elaborazione multipla
            result = CType(MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_annullati & ". " & My.Resources.Confermi_l_esecuzione, _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                    My.Resources.Attenzione), _
                                    System.Windows.Forms.DialogResult)
        End If

        'Effettuo l'elaborazione multipla dei ticket selezionati
        If result = System.Windows.Forms.DialogResult.Yes Then
            ' LOG_ANNULLAMENTO selects cancellation; the handler waits here until the dialog
            ' closes.
            fetcm.ShowDialogConDati(NomeServer_internal, _
                                    NomeDataBase_internal, _
                                    ConnectionTimeOut_internal, _
                                    TipoLogElaborazioneMultiplaTicket.LOG_ANNULLAMENTO, _
                                    colPuntatoreOggettoTicket)
            ' Once the dialog has closed, each still-selected row is passed by grid index for
            ' refresh, as in the other handlers.
            For i = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                ind = GrigliaDatiVB.SelectedRows(i).Index
                LeggiRigaTabellaChiamate(ind, ModuloInizio.GUID_NULLO, 0, 0)
            Next
        End If

    End Sub

#End Region

End Class

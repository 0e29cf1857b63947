' Menu handlers of the inherited ticket list form that act on its grid rows: restoring cancelled
' tickets, locating the object a ticket is assigned to, opening a new list window limited to the
' selected rows or to the union with another window's rows, reloading, and saving column
' visibility and named layouts. Each handler reads ticket identity from the PuntatoreOggettoTicket
' held in a row's Tag, using organization SID, call type SID, reference year and call number as
' the composite key. The extract and merge handlers build three parallel WHERE clauses, one on
' StoricoChiamate and one on each of the two fallback views. They pass these, with this form's own
' from and join strings, to a fresh instance of this same form, which then loads asynchronously.
' The column and layout handlers pick the open-calls or closed-calls table object from
' TipoElencoCorrente_internal and write through it to the per-user configuration.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura

Partial Public Class FormElencoChiamateEreditato350
    Inherits FormElencoChiamateEreditatoGenerico



    ''' <summary>
    ''' Restores the selected tickets. It keys each one by a readable code, asks for a confirmation
    ''' worded for one or many tickets, and runs the multi-ticket processing dialog with the restore
    ''' log type. It then rereads the still-selected rows so that the grid shows their new state.
    ''' </summary>
    Private Sub MenuStripChiamateAnnullamentoRipristina_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateAnnullamentoRipristina.Click
        Dim PuntatoreOggettoChiamata As PuntatoreOggettoTicket
        Dim FormTicketElaborazioneMultipla As New FormTicketElaborazioneMultiplaLog350
        Dim FormInserimentoWorkinfo As New FormInserimentoWorkinfo350
        ' Keyed by the readable ticket code and kept sorted by that text, so for the same type and
        ' year "C-A-10" sorts before "C-A-9".
        Dim ListaTicket As SortedList(Of String, PuntatoreOggettoTicket)
        Dim CodiceTipoChiamata As String
        Dim NumeroElementiSelezionati As Integer
        Dim NumeroElementi As Integer
        Dim RisultatoConferma As DialogResult
        ListaTicket = New SortedList(Of String, PuntatoreOggettoTicket)

        'Conta gli elementi selezionati sulla griglia
        NumeroElementiSelezionati = Me.GrigliaDatiVB.SelectedRows.Count

        'Svuota l'elenco da passare alla form che stamperà 
        ListaTicket.Clear()

        'Costruisce il vettore dei codici ticket da annullare mediante un ciclo
        For NumeroElementi = 0 To NumeroElementiSelezionati - 1
            ' The Tag is assigned without a cast, so each selected row must carry a
            ' PuntatoreOggettoTicket for the property reads below to work.
            PuntatoreOggettoChiamata = Me.GrigliaDatiVB.SelectedRows(NumeroElementi).Tag

            ' One database lookup per selected row turns the call type SID into its code; the
            ' result becomes the first part of the key.
            CodiceTipoChiamata = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoChiamata.SIDOrganizzazione, PuntatoreOggettoChiamata.SIDTipoChiamata)
            ' Year and number are appended with dashes: code C, year A and number 7 give the key
            ' "C-A-7".
            CodiceTipoChiamata = CodiceTipoChiamata & "-" & PuntatoreOggettoChiamata.AnnoRiferimento
            CodiceTipoChiamata = CodiceTipoChiamata & "-" & PuntatoreOggettoChiamata.NumeroChiamata

            ' SortedList.Add throws ArgumentException if two selected rows produce the same code,
            ' so each key must be unique within the selection.
            ListaTicket.Add(CodiceTipoChiamata, PuntatoreOggettoChiamata)
        Next
        'For

        'Se non è stato selezionatoo nessun ticket errore
        If NumeroElementiSelezionati = 0 Then
            ' The empty case is checked only after the loop; with no selection the loop body never
            ' ran, so nothing was read from the database and the list is still empty.
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf NumeroElementiSelezionati = 1 Then
            ' The singular and plural wordings differ only in the message text; both lead to the
            ' same processing below.
            RisultatoConferma = MsgBox(My.Resources.Il_ticket_selezionato_sarà_ripristinato & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
        Else
            ' Two or more rows take this branch, and the list then holds one entry per row.
            RisultatoConferma = MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_ripristinati & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
        End If

        ' MsgBox returns a MsgBoxResult, and comparing it with DialogResult.Yes works because both
        ' enums give Yes the value 6. Any other answer leaves every ticket untouched.
        If RisultatoConferma = DialogResult.Yes Then
            'Chiama il metodo che esegue l'elaborazione multipla passando come argomento il riferimento al Puntatore alla 
            FormTicketElaborazioneMultipla.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaTicket.LOG_RIPRISTINO, ListaTicket)

            'Ricarica lo stato dell'oggetto selezionato
            For NumeroElementi = 0 To Me.GrigliaDatiVB.SelectedRows.Count - 1
                ' Each selected row is reread in place by its grid index, so the rows keep their
                ' positions while their shown state is refreshed after the restore.
                LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(NumeroElementi).Index, ModuloInizio.GUID_NULLO, 0, 0)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Shows in the structure view the object assigned to the ticket at index 0 of SelectedRows. It
    ''' checks that the object exists, reads its type and SID, and asks for the object's position.
    ''' On success it hands the position SIDs to the Mostra method of PuntatoreStruttura_internal
    ''' that matches the type; on failure it shows the message returned by the position call.
    ''' </summary>
    Private Sub MenuStripChiamateTrovaOggetto_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateTrovaOggetto.Click
        Dim PuntatoreOggettoChiamata As PuntatoreOggettoTicket
        ' The initial empty value is replaced by the read of the object SID before it is used.
        Dim SIDOggetto As Guid = ModuloInizio.GUID_NULLO
        Dim TipoChiamata As TipoOggettoChiamata
        Dim Messaggio As String = ""
        ' These SIDs start as the default Guid and are never assigned in this method except by
        ' being passed to a position call. The Mostra call that follows receives the same
        ' variables, so its output depends on what the position call leaves in them.
        Dim SIDPostazione As Guid
        Dim SIDUtente As Guid
        Dim SIDSistema As Guid
        Dim SIDHardware As Guid
        Dim SIDGruppoGerarchico As Guid
        Dim SIDAreaRete As Guid
        Dim SIDTerminale As Guid
        Dim SIDTipologiaHardware As Guid

        'Se non è stato selezionato nessun elemento errore
        If GrigliaDatiVB.SelectedRows.Count = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        'Ricava il puntatore al ticket
        PuntatoreOggettoChiamata = GrigliaDatiVB.SelectedRows(0).Tag

        ' The existence check comes first so that the type and SID reads are never tried for a
        ' ticket whose assigned object is missing.
        If ModuliComuni_internal.LeggiOggettoTicketEsiste(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoChiamata.SIDOrganizzazione, PuntatoreOggettoChiamata.SIDTipoChiamata, PuntatoreOggettoChiamata.AnnoRiferimento, PuntatoreOggettoChiamata.NumeroChiamata) = False Then
            MsgBox(My.Resources.L_oggetto_assegnato_al_ticket_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        ' The type read uses the same four-part ticket key as the existence check and decides
        ' which position lookup is used below.
        TipoChiamata = ModuliComuni_internal.LeggiTipoOggettoTicket(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoChiamata.SIDOrganizzazione, PuntatoreOggettoChiamata.SIDTipoChiamata, PuntatoreOggettoChiamata.AnnoRiferimento, PuntatoreOggettoChiamata.NumeroChiamata)

        ' The object SID is read separately from its type, again with the full ticket key.
        SIDOggetto = ModuliComuni_internal.LeggiOggettoTicket(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoChiamata.SIDOrganizzazione, PuntatoreOggettoChiamata.SIDTipoChiamata, PuntatoreOggettoChiamata.AnnoRiferimento, PuntatoreOggettoChiamata.NumeroChiamata)

        ' A type that is none of the three cases falls through without any message or navigation.
        Select Case TipoChiamata
            ' An enterprise service needs only the system SID, besides the organization and the
            ' object itself, to be placed in the structure.
            Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                'Legge la posizione dell'oggetto servizio enterprise e 
                If ModuliComuni_internal.LeggiPosizioneServizioEnterprise(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoChiamata.SIDOrganizzazione, SIDOggetto, SIDSistema, Messaggio) = True Then
                    'Mostra il puntatore all'oggetto
                    PuntatoreStruttura_internal.MostraServizioEnterprise(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoChiamata.SIDOrganizzazione, SIDSistema, SIDOggetto)
                Else
                    ' Messaggio holds the text from the failed position call, so the user sees
                    ' that call's own explanation.
                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit Sub
                End If
            ' A workstation is placed through user, system, workstation, terminal and hardware
            ' SIDs, all taken from the same position call.
            Case TipoOggettoChiamata.POSTAZIONE
                'Legge la posizione dell'oggetto postazione aziendale e 
                If ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoChiamata.SIDOrganizzazione, SIDOggetto, SIDUtente, SIDSistema, SIDPostazione, SIDTerminale, SIDHardware, Messaggio) = True Then
                    'Mostra il puntatore all'oggetto
                    PuntatoreStruttura_internal.MostraPostazione(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoChiamata.SIDOrganizzazione, SIDUtente, SIDSistema, SIDPostazione, SIDTerminale, SIDHardware, SIDOggetto)
                Else
                    ' MsgBoxStyle.OkOnly has the value zero, so this box looks the same as the
                    ' error boxes in the other branches.
                    MsgBox(Messaggio, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    Exit Sub
                End If
            ' A hardware object needs the widest position: system, hardware, hierarchical group,
            ' network area, terminal and hardware type.
            Case TipoOggettoChiamata.OGGETTO_HARDWARE
                'Legge la posizione del PuntatoreOggettoHardware
                If ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoChiamata.SIDOrganizzazione, SIDOggetto, SIDSistema, SIDHardware, SIDGruppoGerarchico, SIDAreaRete, SIDTerminale, SIDTipologiaHardware, Messaggio) = True Then
                    'Mostra il puntatore all'oggetto
                    PuntatoreStruttura_internal.MostraHardware(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoChiamata.SIDOrganizzazione, SIDSistema, SIDHardware, SIDGruppoGerarchico, SIDAreaRete, SIDTerminale, SIDTipologiaHardware, SIDOggetto)
                Else
                    ' The failure exits before any Mostra call, so the structure view is left as
                    ' it was.
                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit Sub
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Opens a new child window of this same form type listing only the selected tickets. It builds
    ''' one WHERE clause on StoricoChiamate and two matching clauses on the fallback views, all
    ''' holding the same set of ticket keys. ShowNoDialogConDati then receives these clauses
    ''' together with this form's from and join strings, list type, progress bar and structure
    ''' pointer. When that call returns True, the new form is refreshed, starts its asynchronous
    ''' load and takes the focus.
    ''' </summary>
    Private Sub MenuStripChiamateEstrai_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateEstrai.Click
        Dim I As Integer
        Dim StringaFromSQLEstratta As String = ""
        Dim StringaFromSQLEstrattaFallBackPrimoLivello As String = ""
        Dim StringaFromSQLEstrattaFallBackSecondoLivello As String = ""
        Dim PuntatoreOggettoChiamata As PuntatoreOggettoTicket
        Dim FormElencoChiamateEstratte As FormElencoChiamateEreditato350
        Dim NumeroElementiSelezionati As Integer


        'Crea e visualizza la form per la visualizzazione dell'elenco dei ticket
        FormElencoChiamateEstratte = New FormElencoChiamateEreditato350()
        ' The new form is created and attached to the MDI parent before the selection is checked,
        ' which is why the empty-selection path must dispose it.
        FormElencoChiamateEstratte.MdiParent = FinestraMDIMain_global

        'Conta gli elementi selezionati nella griglia
        NumeroElementiSelezionati = GrigliaDatiVB.SelectedRows.Count

        'Se non è stato selezionato nessun elemento errore
        If NumeroElementiSelezionati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ' Disposing here keeps an unused child form from remaining under the MDI parent when
            ' nothing was selected.
            FormElencoChiamateEstratte.Dispose()
            Exit Sub

            'Se dalla griglia è stato selezionato un elemento
        ElseIf NumeroElementiSelezionati = 1 Then
            'Costruisce la stringa di from per estrarre il report
            'Ricava il puntatore al ticket
            PuntatoreOggettoChiamata = GrigliaDatiVB.SelectedRows(0).Tag

            ' With one selected row the clause matches exactly one ticket: GUIDs are quoted as
            ' text while year and number are written as bare numbers, giving " where
            ' (StoricoChiamate.SIDOrganizzazione = '…' and … and StoricoChiamate.NumeroChiamata =
            ' 7)". This is the same text the loop below builds for a single row.
            StringaFromSQLEstratta = " where (StoricoChiamate.SIDOrganizzazione = '" & PuntatoreOggettoChiamata.SIDOrganizzazione.ToString & "'"
            StringaFromSQLEstratta = StringaFromSQLEstratta & "         and StoricoChiamate.SIDTipoChiamata = '" & PuntatoreOggettoChiamata.SIDTipoChiamata.ToString & "'"
            StringaFromSQLEstratta = StringaFromSQLEstratta & "         and StoricoChiamate.AnnoRiferimento = " & PuntatoreOggettoChiamata.AnnoRiferimento.ToString
            StringaFromSQLEstratta = StringaFromSQLEstratta & "         and StoricoChiamate.NumeroChiamata = " & PuntatoreOggettoChiamata.NumeroChiamata.ToString & ")"

            ' The same key is written again against the first fallback view so the new form can
            ' filter with it if it falls back to that view.
            StringaFromSQLEstrattaFallBackPrimoLivello = " where (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & PuntatoreOggettoChiamata.SIDOrganizzazione.ToString & "'"
            StringaFromSQLEstrattaFallBackPrimoLivello = StringaFromSQLEstrattaFallBackPrimoLivello & "         and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = '" & PuntatoreOggettoChiamata.SIDTipoChiamata.ToString & "'"
            StringaFromSQLEstrattaFallBackPrimoLivello = StringaFromSQLEstrattaFallBackPrimoLivello & "         and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = " & PuntatoreOggettoChiamata.AnnoRiferimento.ToString
            StringaFromSQLEstrattaFallBackPrimoLivello = StringaFromSQLEstrattaFallBackPrimoLivello & "         and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = " & PuntatoreOggettoChiamata.NumeroChiamata.ToString & ")"

            ' The second fallback view gets the identical condition, keeping all three clauses in
            ' step for the same tickets.
            StringaFromSQLEstrattaFallBackSecondoLivello = " where (VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & PuntatoreOggettoChiamata.SIDOrganizzazione.ToString & "'"
            StringaFromSQLEstrattaFallBackSecondoLivello = StringaFromSQLEstrattaFallBackSecondoLivello & "         and VWListOfTicketsAssignedToMe.SIDTipoChiamata = '" & PuntatoreOggettoChiamata.SIDTipoChiamata.ToString & "'"
            StringaFromSQLEstrattaFallBackSecondoLivello = StringaFromSQLEstrattaFallBackSecondoLivello & "         and VWListOfTicketsAssignedToMe.AnnoRiferimento = " & PuntatoreOggettoChiamata.AnnoRiferimento.ToString
            StringaFromSQLEstrattaFallBackSecondoLivello = StringaFromSQLEstrattaFallBackSecondoLivello & "         and VWListOfTicketsAssignedToMe.NumeroChiamata = " & PuntatoreOggettoChiamata.NumeroChiamata.ToString & ")"
        Else
            'Ricava il puntatore al ticket
            PuntatoreOggettoChiamata = GrigliaDatiVB.SelectedRows(0).Tag

            'Costruisce il from SQL per estrarre il report contentneti tutte le chiamate selezionate nella griglia
            For I = 0 To Me.GrigliaDatiVB.SelectedRows.Count - 1
                'Ricava il puntatore al ticket
                PuntatoreOggettoChiamata = CType(Me.GrigliaDatiVB.SelectedRows(I).Tag, PuntatoreOggettoTicket)

                ' The first row opens each clause with " where (", and later rows are appended
                ' with " or (". Two rows give " where (key1) or (key2)", so a ticket matches when
                ' all four of its fields are equal.
                If I = 0 Then
                    StringaFromSQLEstratta = " where (StoricoChiamate.SIDOrganizzazione = '" & PuntatoreOggettoChiamata.SIDOrganizzazione.ToString & "'"
                    StringaFromSQLEstratta = StringaFromSQLEstratta & "         and StoricoChiamate.SIDTipoChiamata = '" & PuntatoreOggettoChiamata.SIDTipoChiamata.ToString & "'"
                    StringaFromSQLEstratta = StringaFromSQLEstratta & "         and StoricoChiamate.AnnoRiferimento = " & PuntatoreOggettoChiamata.AnnoRiferimento.ToString
                    StringaFromSQLEstratta = StringaFromSQLEstratta & "         and StoricoChiamate.NumeroChiamata = " & PuntatoreOggettoChiamata.NumeroChiamata.ToString & ")"

                    StringaFromSQLEstrattaFallBackPrimoLivello = " where (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & PuntatoreOggettoChiamata.SIDOrganizzazione.ToString & "'"
                    StringaFromSQLEstrattaFallBackPrimoLivello = StringaFromSQLEstrattaFallBackPrimoLivello & "         and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = '" & PuntatoreOggettoChiamata.SIDTipoChiamata.ToString & "'"
                    StringaFromSQLEstrattaFallBackPrimoLivello = StringaFromSQLEstrattaFallBackPrimoLivello & "         and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = " & PuntatoreOggettoChiamata.AnnoRiferimento.ToString
                    StringaFromSQLEstrattaFallBackPrimoLivello = StringaFromSQLEstrattaFallBackPrimoLivello & "         and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = " & PuntatoreOggettoChiamata.NumeroChiamata.ToString & ")"

                    StringaFromSQLEstrattaFallBackSecondoLivello = " where (VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & PuntatoreOggettoChiamata.SIDOrganizzazione.ToString & "'"
                    StringaFromSQLEstrattaFallBackSecondoLivello = StringaFromSQLEstrattaFallBackSecondoLivello & "         and VWListOfTicketsAssignedToMe.SIDTipoChiamata = '" & PuntatoreOggettoChiamata.SIDTipoChiamata.ToString & "'"
                    StringaFromSQLEstrattaFallBackSecondoLivello = StringaFromSQLEstrattaFallBackSecondoLivello & "         and VWListOfTicketsAssignedToMe.AnnoRiferimento = " & PuntatoreOggettoChiamata.AnnoRiferimento.ToString
                    StringaFromSQLEstrattaFallBackSecondoLivello = StringaFromSQLEstrattaFallBackSecondoLivello & "         and VWListOfTicketsAssignedToMe.NumeroChiamata = " & PuntatoreOggettoChiamata.NumeroChiamata.ToString & ")"
                Else

                    ' Each further row adds one parenthesised group, so the clause length grows
                    ' linearly with the number of selected rows.
                    StringaFromSQLEstratta = StringaFromSQLEstratta & " or (StoricoChiamate.SIDOrganizzazione = '" & PuntatoreOggettoChiamata.SIDOrganizzazione.ToString & "'"
                    StringaFromSQLEstratta = StringaFromSQLEstratta & "       and StoricoChiamate.SIDTipoChiamata = '" & PuntatoreOggettoChiamata.SIDTipoChiamata.ToString & "'"
                    StringaFromSQLEstratta = StringaFromSQLEstratta & "       and StoricoChiamate.AnnoRiferimento = " & PuntatoreOggettoChiamata.AnnoRiferimento.ToString
                    StringaFromSQLEstratta = StringaFromSQLEstratta & "       and StoricoChiamate.NumeroChiamata = " & PuntatoreOggettoChiamata.NumeroChiamata.ToString & ")"

                    ' The fallback clauses are extended in the same iteration, so all three always
                    ' contain the same rows in the same order.
                    StringaFromSQLEstrattaFallBackPrimoLivello = StringaFromSQLEstrattaFallBackPrimoLivello & " or (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & PuntatoreOggettoChiamata.SIDOrganizzazione.ToString & "'"
                    StringaFromSQLEstrattaFallBackPrimoLivello = StringaFromSQLEstrattaFallBackPrimoLivello & "       and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = '" & PuntatoreOggettoChiamata.SIDTipoChiamata.ToString & "'"
                    StringaFromSQLEstrattaFallBackPrimoLivello = StringaFromSQLEstrattaFallBackPrimoLivello & "       and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = " & PuntatoreOggettoChiamata.AnnoRiferimento.ToString
                    StringaFromSQLEstrattaFallBackPrimoLivello = StringaFromSQLEstrattaFallBackPrimoLivello & "       and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = " & PuntatoreOggettoChiamata.NumeroChiamata.ToString & ")"

                    StringaFromSQLEstrattaFallBackSecondoLivello = StringaFromSQLEstrattaFallBackSecondoLivello & " or (VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & PuntatoreOggettoChiamata.SIDOrganizzazione.ToString & "'"
                    StringaFromSQLEstrattaFallBackSecondoLivello = StringaFromSQLEstrattaFallBackSecondoLivello & "       and VWListOfTicketsAssignedToMe.SIDTipoChiamata = '" & PuntatoreOggettoChiamata.SIDTipoChiamata.ToString & "'"
                    StringaFromSQLEstrattaFallBackSecondoLivello = StringaFromSQLEstrattaFallBackSecondoLivello & "       and VWListOfTicketsAssignedToMe.AnnoRiferimento = " & PuntatoreOggettoChiamata.AnnoRiferimento.ToString
                    StringaFromSQLEstrattaFallBackSecondoLivello = StringaFromSQLEstrattaFallBackSecondoLivello & "       and VWListOfTicketsAssignedToMe.NumeroChiamata = " & PuntatoreOggettoChiamata.NumeroChiamata.ToString & ")"
                End If
            Next
            'For

        End If
        'If

        'Passa la stringa from per estrarre il report alla Form FormElencoChiamate, 
        If FormElencoChiamateEstratte.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ModuloInizio.ChiaviRegistro_public.ConnectionTimeOut, VersioneDataBase_internal, False, StringaFromSQL_internal, StringaJoinSQL_internal, StringaFromSQLEstratta, StringaFromSQLFallBackPrimoLivello_internal, StringaJoinSQLFallBackPrimoLivello_internal, StringaFromSQLEstrattaFallBackPrimoLivello, StringaFromSQLFallBackSecondoLivello_internal, StringaJoinSQLFallBackSecondoLivello_internal, StringaFromSQLEstrattaFallBackSecondoLivello, TipoElencoCorrente_internal, ProgressBarCaricamentoDati_internal, My.Resources.Elenco_ticket & " (" & My.Resources.Selezione.ToLower & ")", PuntatoreStruttura_internal, False) Then
            'Forza un refresh prima di caricare l'elenco delle chiamate estratte
            Application.DoEvents()

            'Carica l'elenco delle chiamate estratte
            FormElencoChiamateEstratte.CaricaTabellaStoricoChiamateAsincrona()

            'Dà il focus alla Form in primo piano
            FormElencoChiamateEstratte.Focus()

        End If
        'If
    End Sub

    ''' <summary>
    ''' Opens a new child window holding every row of this grid, not only the selected rows,
    ''' together with every row of the other list window chosen from the menu. The three WHERE
    ''' clauses are built as in the extract handler, first from this grid and then appended from the
    ''' matching MDI child. They are passed to a fresh form with the merge title, and that form
    ''' loads asynchronously if ShowNoDialogConDati returns True.
    ''' </summary>
    Private Sub MenuUnisciCon_Click(sender As Object, e As EventArgs)
        Dim I As Integer
        Dim J As Integer
        Dim PuntatoreOggettoChiamata As PuntatoreOggettoTicket
        Dim StringaFromSQLUnioneSelezione As String = ""
        Dim StringaFromSQLUnioneSelezioneFallBackPrimoLivello As String = ""
        Dim StringaFromSQLUnioneSelezioneFallBackSecondoLivello As String = ""
        Dim FormElencoChiamateEstratte As FormElencoChiamateEreditato350

        'Crea e visualizza la form per la visualizzazione dell'elenco dei ticket
        FormElencoChiamateEstratte = New FormElencoChiamateEreditato350()
        ' The target form is created before any clause is built and is not disposed on any path in
        ' this method.
        FormElencoChiamateEstratte.MdiParent = FinestraMDIMain_global

        'Costruisce le stringhe The From da utilizzare per eseguire la query che visualizza i risultati per la finestra corrente
        For I = 0 To Me.GrigliaDatiVB.Rows.Count - 1
            'Ricava il puntatore al ticket
            PuntatoreOggettoChiamata = CType(Me.GrigliaDatiVB.Rows(I).Tag, PuntatoreOggettoTicket)

            ' Uses Rows instead of SelectedRows, so the whole current list enters the union; every
            ' row's Tag must hold a PuntatoreOggettoTicket or the property reads fail.
            If I = 0 Then
                StringaFromSQLUnioneSelezione = " where (StoricoChiamate.SIDOrganizzazione = '" & PuntatoreOggettoChiamata.SIDOrganizzazione.ToString & "'"
                StringaFromSQLUnioneSelezione = StringaFromSQLUnioneSelezione & "         and StoricoChiamate.SIDTipoChiamata = '" & PuntatoreOggettoChiamata.SIDTipoChiamata.ToString & "'"
                StringaFromSQLUnioneSelezione = StringaFromSQLUnioneSelezione & "         and StoricoChiamate.AnnoRiferimento = " & PuntatoreOggettoChiamata.AnnoRiferimento.ToString
                StringaFromSQLUnioneSelezione = StringaFromSQLUnioneSelezione & "         and StoricoChiamate.NumeroChiamata = " & PuntatoreOggettoChiamata.NumeroChiamata.ToString & ")"

                StringaFromSQLUnioneSelezioneFallBackPrimoLivello = " where (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & PuntatoreOggettoChiamata.SIDOrganizzazione.ToString & "'"
                StringaFromSQLUnioneSelezioneFallBackPrimoLivello = StringaFromSQLUnioneSelezioneFallBackPrimoLivello & "         and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = '" & PuntatoreOggettoChiamata.SIDTipoChiamata.ToString & "'"
                StringaFromSQLUnioneSelezioneFallBackPrimoLivello = StringaFromSQLUnioneSelezioneFallBackPrimoLivello & "         and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = " & PuntatoreOggettoChiamata.AnnoRiferimento.ToString
                StringaFromSQLUnioneSelezioneFallBackPrimoLivello = StringaFromSQLUnioneSelezioneFallBackPrimoLivello & "         and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = " & PuntatoreOggettoChiamata.NumeroChiamata.ToString & ")"

                StringaFromSQLUnioneSelezioneFallBackSecondoLivello = " where (VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & PuntatoreOggettoChiamata.SIDOrganizzazione.ToString & "'"
                StringaFromSQLUnioneSelezioneFallBackSecondoLivello = StringaFromSQLUnioneSelezioneFallBackSecondoLivello & "         and VWListOfTicketsAssignedToMe.SIDTipoChiamata = '" & PuntatoreOggettoChiamata.SIDTipoChiamata.ToString & "'"
                StringaFromSQLUnioneSelezioneFallBackSecondoLivello = StringaFromSQLUnioneSelezioneFallBackSecondoLivello & "         and VWListOfTicketsAssignedToMe.AnnoRiferimento = " & PuntatoreOggettoChiamata.AnnoRiferimento.ToString
                StringaFromSQLUnioneSelezioneFallBackSecondoLivello = StringaFromSQLUnioneSelezioneFallBackSecondoLivello & "         and VWListOfTicketsAssignedToMe.NumeroChiamata = " & PuntatoreOggettoChiamata.NumeroChiamata.ToString & ")"
            Else

                ' Later rows of this grid are OR-ed on exactly as in the extract handler.
                StringaFromSQLUnioneSelezione = StringaFromSQLUnioneSelezione & " or (StoricoChiamate.SIDOrganizzazione = '" & PuntatoreOggettoChiamata.SIDOrganizzazione.ToString & "'"
                StringaFromSQLUnioneSelezione = StringaFromSQLUnioneSelezione & "       and StoricoChiamate.SIDTipoChiamata = '" & PuntatoreOggettoChiamata.SIDTipoChiamata.ToString & "'"
                StringaFromSQLUnioneSelezione = StringaFromSQLUnioneSelezione & "       and StoricoChiamate.AnnoRiferimento = " & PuntatoreOggettoChiamata.AnnoRiferimento.ToString
                StringaFromSQLUnioneSelezione = StringaFromSQLUnioneSelezione & "       and StoricoChiamate.NumeroChiamata = " & PuntatoreOggettoChiamata.NumeroChiamata.ToString & ")"

                StringaFromSQLUnioneSelezioneFallBackPrimoLivello = StringaFromSQLUnioneSelezioneFallBackPrimoLivello & " or (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & PuntatoreOggettoChiamata.SIDOrganizzazione.ToString & "'"
                StringaFromSQLUnioneSelezioneFallBackPrimoLivello = StringaFromSQLUnioneSelezioneFallBackPrimoLivello & "       and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = '" & PuntatoreOggettoChiamata.SIDTipoChiamata.ToString & "'"
                StringaFromSQLUnioneSelezioneFallBackPrimoLivello = StringaFromSQLUnioneSelezioneFallBackPrimoLivello & "       and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = " & PuntatoreOggettoChiamata.AnnoRiferimento.ToString
                StringaFromSQLUnioneSelezioneFallBackPrimoLivello = StringaFromSQLUnioneSelezioneFallBackPrimoLivello & "       and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = " & PuntatoreOggettoChiamata.NumeroChiamata.ToString & ")"

                StringaFromSQLUnioneSelezioneFallBackSecondoLivello = StringaFromSQLUnioneSelezioneFallBackSecondoLivello & " or (VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & PuntatoreOggettoChiamata.SIDOrganizzazione.ToString & "'"
                StringaFromSQLUnioneSelezioneFallBackSecondoLivello = StringaFromSQLUnioneSelezioneFallBackSecondoLivello & "       and VWListOfTicketsAssignedToMe.SIDTipoChiamata = '" & PuntatoreOggettoChiamata.SIDTipoChiamata.ToString & "'"
                StringaFromSQLUnioneSelezioneFallBackSecondoLivello = StringaFromSQLUnioneSelezioneFallBackSecondoLivello & "       and VWListOfTicketsAssignedToMe.AnnoRiferimento = " & PuntatoreOggettoChiamata.AnnoRiferimento.ToString
                StringaFromSQLUnioneSelezioneFallBackSecondoLivello = StringaFromSQLUnioneSelezioneFallBackSecondoLivello & "       and VWListOfTicketsAssignedToMe.NumeroChiamata = " & PuntatoreOggettoChiamata.NumeroChiamata.ToString & ")"
            End If
        Next
        'For

        'Costruisce i from SQL di unione tra elenchi
        'Permette l'unione delle selezioni relative alle diverse form aperte
        'Verifica se esiste una form precedente (form figlia della Form MDI) di tipo FormElencoGeneale, e se del caso, carica 
        'le selezioni in corso della Form di elenco Chiamate.
        For Each FormCorrente As FormMDIChildGenerico In ModuloInizio.FinestraMDIMain_global.MdiChildren
            ' Only the MDI child whose window handle matches the clicked menu item's Tag is
            ' merged, and every other child is skipped. The For Each converts every MDI child
            ' to FormMDIChildGenerico, so each child must be of that type. The other window's
            ' rows are appended with " or (", or open the clause with " where (" when this grid
            ' has no row.
            If FormCorrente.Handle = CType(sender.tag, IntPtr) Then
                ' Every row of the matched window is appended after this grid's rows, so a ticket
                ' present in both lists appears twice in the clause. The repeated OR term does not
                ' change which tickets match.
                For J = 0 To FormCorrente.GrigliaDatiVB.Rows.Count - 1
                    PuntatoreOggettoChiamata = CType(FormCorrente.GrigliaDatiVB.Rows(J).Tag, PuntatoreOggettoTicket)

                    ' The If() picks the keyword by whether anything was written yet. If this grid
                    ' had rows, key3 from the other window turns " where (key1) or (key2)" into "…
                    ' or (key3)"; if this grid was empty, the first appended group opens with "
                    ' where (".
                    StringaFromSQLUnioneSelezione = StringaFromSQLUnioneSelezione & If(StringaFromSQLUnioneSelezione = "", " where", " or") & " (StoricoChiamate.SIDOrganizzazione = '" & PuntatoreOggettoChiamata.SIDOrganizzazione.ToString & "'"
                    StringaFromSQLUnioneSelezione = StringaFromSQLUnioneSelezione & "       and StoricoChiamate.SIDTipoChiamata = '" & PuntatoreOggettoChiamata.SIDTipoChiamata.ToString & "'"
                    StringaFromSQLUnioneSelezione = StringaFromSQLUnioneSelezione & "       and StoricoChiamate.AnnoRiferimento = " & PuntatoreOggettoChiamata.AnnoRiferimento.ToString
                    StringaFromSQLUnioneSelezione = StringaFromSQLUnioneSelezione & "       and StoricoChiamate.NumeroChiamata = " & PuntatoreOggettoChiamata.NumeroChiamata.ToString & ")"

                    ' Each fallback clause tests its own emptiness, but all three are filled in
                    ' step, so they always take the same branch.
                    StringaFromSQLUnioneSelezioneFallBackPrimoLivello = StringaFromSQLUnioneSelezioneFallBackPrimoLivello & If(StringaFromSQLUnioneSelezioneFallBackPrimoLivello = "", " where", " or") & " (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & PuntatoreOggettoChiamata.SIDOrganizzazione.ToString & "'"
                    StringaFromSQLUnioneSelezioneFallBackPrimoLivello = StringaFromSQLUnioneSelezioneFallBackPrimoLivello & "       and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = '" & PuntatoreOggettoChiamata.SIDTipoChiamata.ToString & "'"
                    StringaFromSQLUnioneSelezioneFallBackPrimoLivello = StringaFromSQLUnioneSelezioneFallBackPrimoLivello & "       and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = " & PuntatoreOggettoChiamata.AnnoRiferimento.ToString
                    StringaFromSQLUnioneSelezioneFallBackPrimoLivello = StringaFromSQLUnioneSelezioneFallBackPrimoLivello & "       and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = " & PuntatoreOggettoChiamata.NumeroChiamata.ToString & ")"

                    ' The second fallback view receives the same appended groups, keeping the
                    ' three clauses aligned for the new form.
                    StringaFromSQLUnioneSelezioneFallBackSecondoLivello = StringaFromSQLUnioneSelezioneFallBackSecondoLivello & If(StringaFromSQLUnioneSelezioneFallBackSecondoLivello = "", " where", " or") & " (VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & PuntatoreOggettoChiamata.SIDOrganizzazione.ToString & "'"
                    StringaFromSQLUnioneSelezioneFallBackSecondoLivello = StringaFromSQLUnioneSelezioneFallBackSecondoLivello & "       and VWListOfTicketsAssignedToMe.SIDTipoChiamata = '" & PuntatoreOggettoChiamata.SIDTipoChiamata.ToString & "'"
                    StringaFromSQLUnioneSelezioneFallBackSecondoLivello = StringaFromSQLUnioneSelezioneFallBackSecondoLivello & "       and VWListOfTicketsAssignedToMe.AnnoRiferimento = " & PuntatoreOggettoChiamata.AnnoRiferimento.ToString
                    StringaFromSQLUnioneSelezioneFallBackSecondoLivello = StringaFromSQLUnioneSelezioneFallBackSecondoLivello & "       and VWListOfTicketsAssignedToMe.NumeroChiamata = " & PuntatoreOggettoChiamata.NumeroChiamata.ToString & ")"
                Next
            End If
        Next

        'Passa la stringa da utilizzare come from alla Form di Elenco Ticket. Eregue il caricamento dell'elenco Ticket
        'estratti dalla selezione.
        If FormElencoChiamateEstratte.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ModuloInizio.ChiaviRegistro_public.ConnectionTimeOut, VersioneDataBase_internal, False, StringaFromSQL_internal, StringaJoinSQL_internal, StringaFromSQLUnioneSelezione, StringaFromSQLFallBackPrimoLivello_internal, StringaJoinSQLFallBackPrimoLivello_internal, StringaFromSQLUnioneSelezioneFallBackPrimoLivello, StringaFromSQLFallBackSecondoLivello_internal, StringaJoinSQLFallBackSecondoLivello_internal, StringaFromSQLUnioneSelezioneFallBackSecondoLivello, TipoElencoCorrente_internal, ProgressBarCaricamentoDati_internal, My.Resources.Elenco_ticket & " (" & My.Resources.Unione.ToLower & ")", PuntatoreStruttura_internal, False) Then
            'Forza un refresh prima di caricare l'elenco delle chiamate estratte
            Application.DoEvents()

            'Carica l'elenco delle chiamate estratte
            FormElencoChiamateEstratte.CaricaTabellaStoricoChiamateAsincrona()

            'Dà il focus alla Form in primo piano
            FormElencoChiamateEstratte.Focus()

        End If
        'If
    End Sub

    ''' <summary>
    ''' Reloads the list asynchronously with the form's current query strings and settings.
    ''' </summary>
    Private Sub MenuStripChiamateAggiorna_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateAggiorna.Click
        CaricaTabellaStoricoChiamateAsincrona()
    End Sub

    ''' <summary>
    ''' Opens the column management dialog on the live grid. If the dialog returns True, the handler
    ''' copies each grid column's Visible flag, looked up by column name, into the table object of
    ''' the current list type. It saves that object under the empty layout name and reloads the
    ''' list. For a list type other than open or closed calls, nothing is saved, but the grid is
    ''' still reloaded.
    ''' </summary>
    Private Sub MenuStripChiamateColonneGestisci_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateColonneGestisci.Click
        Dim I As Integer
        Dim FormElencoGestioneColonneTicket As New FormElencoGestioneColonne

        ' The dialog receives the grid itself, so the Visible flags read below are whatever the
        ' dialog left on the grid's columns.
        If FormElencoGestioneColonneTicket.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB) = True Then
            Select Case TipoElencoCorrente_internal
                ' The flags are saved with an empty layout name, which keeps them apart from the
                ' named layouts written by the layout save handler.
                Case TipoElencoChiamate.CHIAMATE_APERTE
                    For I = 0 To GrigliaDatiVB.Columns.Count - 1
                        'Aggiorna il vettore della visibilota delle colonne
                        TabellaChiamateAperte_internal.ColonnaPerNome(GrigliaDatiVB.Columns(I).Name).SwMostraColonna = GrigliaDatiVB.Columns(I).Visible
                    Next
                    'Salva il vettore delle colonne nel Registro di configurazione per l'utente corrente
                    TabellaChiamateAperte_internal.ScriviChiaveMostraColonne("")
                ' Same steps as for open calls, but on the closed-calls table object, so each list
                ' type keeps its own column visibility.
                Case TipoElencoChiamate.CHIAMATE_CHIUSE
                    For I = 0 To GrigliaDatiVB.Columns.Count - 1
                        'Aggiorna il vettore della visibilità delle colonne
                        TabellaChiamateChiuse_internal.ColonnaPerNome(GrigliaDatiVB.Columns(I).Name).SwMostraColonna = GrigliaDatiVB.Columns(I).Visible
                    Next
                    'Salva il vettore delle colonne nel Registro di configurazione per l'utente corrente
                    TabellaChiamateChiuse_internal.ScriviChiaveMostraColonne("")
            End Select
            ' The reload runs only after the visibility has been copied and saved, so the query is
            ' rebuilt from the updated column settings.
            CaricaTabellaStoricoChiamateAsincrona()
        End If
    End Sub

    ''' <summary>
    ''' Saves the current column visibility and column order of the current list type under a name
    ''' typed by the user. If the name already exists, the user is asked before overwriting; a new
    ''' name is saved without asking. Cancelling the name dialog or declining the overwrite saves
    ''' nothing.
    ''' </summary>
    Private Sub MenuStripChiamateLayoutSalva_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateLayoutSalva.Click
        Dim FormInserimentoNomeLayout As New FormInserimentoNomeLayout
        Dim NomeLayout As String = ""
        Dim Risposta As DialogResult

        'Invoca la Form per richiedere il nome del Layout
        If FormInserimentoNomeLayout.ShowDialogConDati(NomeLayout) = DialogResult.OK Then
            'Verifica se il nome del layout specificato è già presente.
            Select Case TipoElencoCorrente_internal
                ' Both list types repeat the same check, confirm and save sequence, each on its
                ' own table object, so a layout name is looked up only among layouts of the same
                ' list type.
                Case TipoElencoChiamate.CHIAMATE_APERTE
                    ' The existence check runs first so that the overwrite question appears only
                    ' when the name is already in use.
                    If TabellaChiamateAperte_internal.LayoutGiàPresente(NomeLayout) = True Then
                        ' The MsgBoxResult is stored in a DialogResult variable and compared with
                        ' DialogResult.Yes below; both enums give Yes the value 6.
                        Risposta = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                    Else
                        ' A new name is treated as if the user had confirmed, so a single test
                        ' below covers both the new-name case and the confirmed-overwrite case.
                        Risposta = DialogResult.Yes

                    End If

                    'Se il nome del layout è nuovo, o esiste ma si è deciso di sovrascriverlo, salva la configurazione corrente
                    If Risposta = DialogResult.Yes Then
                        'Salva il vettore delle colonne nel Registro di configurazione per l'utente corrente
                        TabellaChiamateAperte_internal.ScriviChiaveMostraColonne(NomeLayout)

                        'Salva l'ordine delle colonne
                        TabellaChiamateAperte_internal.ScriviChiaveOrdineColonne(NomeLayout)

                        ' The confirmation appears only after both the visibility and the column
                        ' order have been written.
                        MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
                    End If

                ' Same flow on the closed-calls table object; for any other list type the name is
                ' asked for but nothing is saved.
                Case TipoElencoChiamate.CHIAMATE_CHIUSE
                    'Verifica se il nome del layout specificato è già presente.
                    If TabellaChiamateChiuse_internal.LayoutGiàPresente(NomeLayout) = True Then
                        Risposta = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                    Else
                        ' A new name here is also treated as an implicit Yes.
                        Risposta = DialogResult.Yes
                    End If

                    'Se il nome del layout è nuovo, o esiste ma si è deciso di sovrascriverlo, salva la configurazione corrente
                    If Risposta = DialogResult.Yes Then
                        'Salva il vettore delle colonne nel Registro di configurazione per l'utente corrente
                        TabellaChiamateChiuse_internal.ScriviChiaveMostraColonne(NomeLayout)

                        'Salva l'ordine delle colonne
                        TabellaChiamateChiuse_internal.ScriviChiaveOrdineColonne(NomeLayout)

                        ' The closed-calls branch confirms the save with the same message as the
                        ' open-calls branch.
                        MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
                    End If
            End Select
        End If
    End Sub
End Class

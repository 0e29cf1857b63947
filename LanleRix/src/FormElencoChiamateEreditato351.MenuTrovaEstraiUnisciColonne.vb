' Handles the menu commands of the call list form that act on its grid rows: restoring selected
' tickets, finding the object a ticket points to, opening a new list limited to chosen tickets,
' merging this list with another open list, reloading, and managing or saving column layouts. Each
' grid row carries its PuntatoreOggettoTicket in Tag, and every command reads tickets from there.
' The extract and merge commands build three parallel where clauses, one over StoricoChiamate and
' one over each of the two VWListOfTickets views. They pass these, with this form's own from and
' join strings, to a fresh FormElencoChiamateEreditato351, which then loads asynchronously. The
' column commands keep the grid and the TabellaChiamateAperte_internal or
' TabellaChiamateChiuse_internal collection aligned, and pick the collection by
' TipoElencoCorrente_internal.
Option Strict Off
Option Explicit On

Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.ModuliStampa.ModuliStampa
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.LogiXML
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura
Imports LanleRix.ImageControls.ImageControls

Imports LanleRix.Registro.MetodiRegistro

Partial Public Class FormElencoChiamateEreditato351
	Inherits LanleRix.FormElencoChiamateEreditatoGenerico




	''' <summary>
	''' Restores the selected tickets after one confirmation. It collects them into a keyed, sorted
	''' list and hands the list to FormTicketElaborazioneMultiplaLog350 in LOG_RIPRISTINO mode. It
	''' then re-reads each row that is still selected, so the grid shows the result.
	''' </summary>
	Private Sub MenuStripChiamateAnnullamentoRipristina_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateAnnullamentoRipristina.Click
		Dim Ticket As PuntatoreOggettoTicket
		Dim FormElaborazioneMultiplaTicket As FormTicketElaborazioneMultiplaLog350 = New FormTicketElaborazioneMultiplaLog350()
		Dim FormWorkInfo As FormInserimentoWorkinfo350 = New FormInserimentoWorkinfo350()
		Dim RispostaMsgBox As MsgBoxResult
		Dim NumeroTickets As Integer
		Dim Indice As Integer
		' SortedList keeps its entries in key order, so the dialog receives the tickets sorted by
		' their key string, not in the order the rows were selected.
		Dim ElencoTickets As SortedList(Of String, PuntatoreOggettoTicket) = New SortedList(Of String, PuntatoreOggettoTicket)
		Dim ChiaveCorrente As String
		Dim CodiceTipoChiamata As String


		'Ottengo il numero di tickets da processare
		NumeroTickets = GrigliaDatiVB.SelectedRows.Count

		ElencoTickets.Clear()

		' With no rows selected the loop body never runs, so no type code is looked up before the
		' empty check below.
		For Indice = 0 To NumeroTickets - 1
			Ticket = GrigliaDatiVB.SelectedRows(Indice).Tag

			' One LeggiCodiceTipoChiamata call per selected row turns the organisation and call
			' type SIDs into the code that leads the key.
			CodiceTipoChiamata = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, Ticket.SIDOrganizzazione, Ticket.SIDTipoChiamata)
			' For example, type code ABC with AnnoRiferimento 24 and NumeroChiamata 117 gives the
			' key "ABC-24-117".
			ChiaveCorrente = CodiceTipoChiamata
			ChiaveCorrente &= "-" & Ticket.AnnoRiferimento
			ChiaveCorrente &= "-" & Ticket.NumeroChiamata

			' SortedList.Add throws ArgumentException if two selected rows produce the same key.
			ElencoTickets.Add(ChiaveCorrente, Ticket)
		Next

		' A zero selection only shows an error. One or many selected rows differ only in the
		' singular or plural confirmation text.
		If (NumeroTickets = 0) Then
			MsgBox(My.Resources.Nessun_oggetto_selezionato, vbCritical + vbOKOnly, My.Resources.Attenzione)
		Else
			If (NumeroTickets = 1) Then
				'visualizzo il testo al singolare
				RispostaMsgBox = MsgBox(My.Resources.Il_ticket_selezionato_sarà_ripristinato + ". " + My.Resources.Confermi_l_esecuzione, vbQuestion + vbYesNo, My.Resources.Attenzione)
			Else
				'visualizzo il testo al plurale
				RispostaMsgBox = MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_ripristinati + ". " + My.Resources.Confermi_l_esecuzione, vbQuestion + vbYesNo, My.Resources.Attenzione)
			End If

			' Any answer other than Yes leaves both the tickets and the grid untouched.
			If (RispostaMsgBox = MsgBoxResult.Yes) Then
				'Mostro la form di elaborazione multipla di ticket in modalità LOG_RIPRISTINO
				FormElaborazioneMultiplaTicket.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaTicket.LOG_RIPRISTINO, ElencoTickets)

				' Runs once ShowDialogConDati returns and walks SelectedRows again. It passes each
				' row's grid Index to LeggiRigaTabellaChiamate instead of calling
				' CaricaTabellaStoricoChiamateAsincrona for the whole list.
				For Indice = 0 To GrigliaDatiVB.SelectedRows.Count - 1
					LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(Indice).Index, ModuloInizio.GUID_NULLO, 0, 0)
				Next
			End If
		End If

	End Sub

	''' <summary>
	''' Opens the structure view at the object assigned to the first selected ticket. It checks that
	''' the object exists, then reads its kind and its ID. It asks ModuliComuni_internal for the
	''' position SIDs that fit that kind and passes them to the matching
	''' PuntatoreStruttura_internal.Mostra method.
	''' </summary>
	Private Sub MenuStripChiamateTrovaOggetto_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateTrovaOggetto.Click
		Dim Ticket As PuntatoreOggettoTicket
		Dim IDOggetto As System.Guid = ModuloInizio.GUID_NULLO
		Dim TipoOggetto As TipoOggettoChiamata
		Dim MessaggioErrore As String = ""
		Dim SIDServizio As System.Guid
		Dim SIDPostazioneETipoSpecie As System.Guid
		Dim SIDPostazioneETipoGruppo As System.Guid
		Dim SIDPostazioneMarcaETipoModello As System.Guid
		Dim SIDPostazione As System.Guid
		Dim SIDOggettoHardware As System.Guid
		Dim SIDOggettoInterfacciaVirtualeHW As System.Guid


		' Only SelectedRows(0) is used; any other selected rows are ignored.
		If (GrigliaDatiVB.SelectedRows.Count = 0) Then
			MsgBox(My.Resources.Nessun_oggetto_selezionato, vbCritical + vbOKOnly, My.Resources.Attenzione)
			Exit Sub
		End If
		' The Tag Object is assigned to a PuntatoreOggettoTicket without an explicit cast, which
		' Option Strict Off permits.
		Ticket = GrigliaDatiVB.SelectedRows(0).Tag

		'Verifico che l'oggetto del ticket esista
		If (ModuliComuni_internal.LeggiOggettoTicketEsiste(NomeServer_internal, NomeDataBase_internal, Ticket.SIDOrganizzazione, Ticket.SIDTipoChiamata, Ticket.AnnoRiferimento, Ticket.NumeroChiamata) = False) Then
			' The existence check uses organisation, call type, year and number, the four fields
			' that identify a ticket throughout this file. When it fails, neither the kind nor the
			' ID is read.
			MsgBox(My.Resources.L_oggetto_assegnato_al_ticket_non_esiste, vbCritical, My.Resources.Attenzione)
		Else
			'Leggo il tipo di oggetto contenuto nel ticket
			TipoOggetto = ModuliComuni_internal.LeggiTipoOggettoTicket(NomeServer_internal, NomeDataBase_internal, Ticket.SIDOrganizzazione, Ticket.SIDTipoChiamata, Ticket.AnnoRiferimento, Ticket.NumeroChiamata)

			'Leggo l'oggetto contenuto nel ticket
			IDOggetto = ModuliComuni_internal.LeggiOggettoTicket(NomeServer_internal, NomeDataBase_internal, Ticket.SIDOrganizzazione, Ticket.SIDTipoChiamata, Ticket.AnnoRiferimento, Ticket.NumeroChiamata)

			' Three kinds are handled: enterprise service, workstation and hardware object. Any
			' other TipoOggetto falls through with no message and no view.
			Select Case TipoOggetto
				Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
					' On True, SIDServizio is forwarded with the object ID to
					' MostraServizioEnterprise. On False, the text in MessaggioErrore is shown
					' instead.
					If ModuliComuni_internal.LeggiPosizioneServizioEnterprise(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Ticket.SIDOrganizzazione, IDOggetto, SIDServizio, MessaggioErrore) Then
						PuntatoreStruttura_internal.MostraServizioEnterprise(NomeServer_internal, NomeDataBase_internal, Ticket.SIDOrganizzazione, SIDServizio, IDOggetto)
					Else
						MsgBox(MessaggioErrore, vbCritical, My.Resources.Attenzione)
					End If
				Case TipoOggettoChiamata.Postazione
					' The workstation path passes the species, group, model, workstation and
					' virtual interface SIDs to LeggiPosizionePostazione, then hands the same five
					' on to MostraPostazione together with the object ID.
					If ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Ticket.SIDOrganizzazione, IDOggetto, SIDPostazioneETipoSpecie, SIDPostazioneETipoGruppo, SIDPostazioneMarcaETipoModello, SIDPostazione, SIDOggettoInterfacciaVirtualeHW, MessaggioErrore) Then
						PuntatoreStruttura_internal.MostraPostazione(NomeServer_internal, NomeDataBase_internal, Ticket.SIDOrganizzazione, SIDPostazioneETipoSpecie, SIDPostazioneETipoGruppo, SIDPostazioneMarcaETipoModello, SIDPostazione, SIDOggettoInterfacciaVirtualeHW, IDOggetto)
					Else
						MsgBox(MessaggioErrore, vbCritical, My.Resources.Attenzione)
					End If
				Case TipoOggettoChiamata.OGGETTO_HARDWARE
					' The hardware path uses the same five SIDs as the workstation path plus
					' SIDOggettoHardware, and forwards all six to MostraHardware.
					If ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Ticket.SIDOrganizzazione, IDOggetto, SIDPostazioneETipoSpecie, SIDPostazioneETipoGruppo, SIDPostazioneMarcaETipoModello, SIDPostazione, SIDOggettoInterfacciaVirtualeHW, SIDOggettoHardware, MessaggioErrore) Then
						PuntatoreStruttura_internal.MostraHardware(NomeServer_internal, NomeDataBase_internal, Ticket.SIDOrganizzazione, SIDPostazioneETipoSpecie, SIDPostazioneETipoGruppo, SIDPostazioneMarcaETipoModello, SIDPostazione, SIDOggettoInterfacciaVirtualeHW, SIDOggettoHardware, IDOggetto)
					Else
						MsgBox(MessaggioErrore, vbCritical, My.Resources.Attenzione)
					End If
			End Select
		End If
	End Sub

	''' <summary>
	''' Opens a new list window that shows only the selected tickets. Each selected row becomes a
	''' four-field match, and the matches are joined with or into three where clauses, one per
	''' source. The new form then loads asynchronously.
	''' </summary>
	Private Sub MenuStripChiamateEstrai_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateEstrai.Click
		Dim Ticket As PuntatoreOggettoTicket
		Dim Indice As Integer
		Dim StringaJoinSQL As String = ""
		Dim StringaJoinSQLFallBackPrimoLivello As String = ""
		Dim StringaJoinSQLFallBackSecondoLivello As String = ""
		' The form is created and given the main MDI window as parent before the selection is
		' checked, so the empty case has to Dispose it.
		Dim Form As FormElencoChiamateEreditato351 = New FormElencoChiamateEreditato351()
		Dim NumeroTickets As Integer

		Form.MdiParent = ModuloInizio.FinestraMDIMain_global

		NumeroTickets = GrigliaDatiVB.SelectedRows.Count
		If (NumeroTickets = 0) Then
			MsgBox(My.Resources.Nessun_oggetto_selezionato, vbCritical + vbOKOnly, My.Resources.Attenzione)
			Form.Dispose()
			Exit Sub
		ElseIf (NumeroTickets = 1) Then
			'Estraggo il ticket selezionato
			Ticket = GrigliaDatiVB.SelectedRows(0).Tag

			' Each ticket becomes a group matching organisation, call type, year and number. The
			' two SIDs are GUIDs and are written in quotes; year and number are numeric and are
			' written bare.
			StringaJoinSQL = " where (StoricoChiamate.SIDOrganizzazione = '" & Ticket.SIDOrganizzazione.ToString & "'"
			StringaJoinSQL = StringaJoinSQL & "         and StoricoChiamate.SIDTipoChiamata = '" & Ticket.SIDTipoChiamata.ToString & "'"
			StringaJoinSQL = StringaJoinSQL & "         and StoricoChiamate.AnnoRiferimento = " & Ticket.AnnoRiferimento.ToString
			StringaJoinSQL = StringaJoinSQL & "         and StoricoChiamate.NumeroChiamata = " & Ticket.NumeroChiamata.ToString & ")"

			' The same group is written against VWListOfTicketsAssignedToMyGroups here and against
			' VWListOfTicketsAssignedToMe below, so all three clauses name the same tickets, each
			' in its own source.
			StringaJoinSQLFallBackPrimoLivello = " where (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & Ticket.SIDOrganizzazione.ToString & "'"
			StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & "         and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = '" & Ticket.SIDTipoChiamata.ToString & "'"
			StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & "         and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = " & Ticket.AnnoRiferimento.ToString
			StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & "         and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = " & Ticket.NumeroChiamata.ToString & ")"

			StringaJoinSQLFallBackSecondoLivello = " where (VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & Ticket.SIDOrganizzazione.ToString & "'"
			StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & "         and VWListOfTicketsAssignedToMe.SIDTipoChiamata = '" & Ticket.SIDTipoChiamata.ToString & "'"
			StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & "         and VWListOfTicketsAssignedToMe.AnnoRiferimento = " & Ticket.AnnoRiferimento.ToString
			StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & "         and VWListOfTicketsAssignedToMe.NumeroChiamata = " & Ticket.NumeroChiamata.ToString & ")"
		Else
			Ticket = GrigliaDatiVB.SelectedRows(0).Tag

			For Indice = 0 To GrigliaDatiVB.SelectedRows.Count - 1
				Ticket = GrigliaDatiVB.SelectedRows(Indice).Tag

				' The first row opens each clause with " where", and later rows append " or"
				' groups. For example, two selected tickets give " where (...) or (...)" in each
				' of the three strings.
				If (Indice = 0) Then
					StringaJoinSQL = " where (StoricoChiamate.SIDOrganizzazione = '" & Ticket.SIDOrganizzazione.ToString & "'"
					StringaJoinSQL = StringaJoinSQL & "         and StoricoChiamate.SIDTipoChiamata = '" & Ticket.SIDTipoChiamata.ToString & "'"
					StringaJoinSQL = StringaJoinSQL & "         and StoricoChiamate.AnnoRiferimento = " & Ticket.AnnoRiferimento.ToString
					StringaJoinSQL = StringaJoinSQL & "         and StoricoChiamate.NumeroChiamata = " & Ticket.NumeroChiamata.ToString & ")"

					StringaJoinSQLFallBackPrimoLivello = " where (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & Ticket.SIDOrganizzazione.ToString & "'"
					StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & "         and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = '" & Ticket.SIDTipoChiamata.ToString & "'"
					StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & "         and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = " & Ticket.AnnoRiferimento.ToString
					StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & "         and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = " & Ticket.NumeroChiamata.ToString & ")"

					StringaJoinSQLFallBackSecondoLivello = " where (VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & Ticket.SIDOrganizzazione.ToString & "'"
					StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & "         and VWListOfTicketsAssignedToMe.SIDTipoChiamata = '" & Ticket.SIDTipoChiamata.ToString & "'"
					StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & "         and VWListOfTicketsAssignedToMe.AnnoRiferimento = " & Ticket.AnnoRiferimento.ToString
					StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & "         and VWListOfTicketsAssignedToMe.NumeroChiamata = " & Ticket.NumeroChiamata.ToString & ")"
				Else
					' The single-ticket branch above writes exactly the text this loop writes for
					' one row. A change to the group format has to be made there, here and in
					' MenuUnisciCon_Click alike.
					StringaJoinSQL = StringaJoinSQL & " or (StoricoChiamate.SIDOrganizzazione = '" & Ticket.SIDOrganizzazione.ToString & "'"
					StringaJoinSQL = StringaJoinSQL & "       and StoricoChiamate.SIDTipoChiamata = '" & Ticket.SIDTipoChiamata.ToString & "'"
					StringaJoinSQL = StringaJoinSQL & "       and StoricoChiamate.AnnoRiferimento = " & Ticket.AnnoRiferimento.ToString
					StringaJoinSQL = StringaJoinSQL & "       and StoricoChiamate.NumeroChiamata = " & Ticket.NumeroChiamata.ToString & ")"

					StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & " or (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & Ticket.SIDOrganizzazione.ToString & "'"
					StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & "       and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = '" & Ticket.SIDTipoChiamata.ToString & "'"
					StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & "       and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = " & Ticket.AnnoRiferimento.ToString
					StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & "       and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = " & Ticket.NumeroChiamata.ToString & ")"

					StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & " or (VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & Ticket.SIDOrganizzazione.ToString & "'"
					StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & "       and VWListOfTicketsAssignedToMe.SIDTipoChiamata = '" & Ticket.SIDTipoChiamata.ToString & "'"
					StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & "       and VWListOfTicketsAssignedToMe.AnnoRiferimento = " & Ticket.AnnoRiferimento.ToString
					StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & "       and VWListOfTicketsAssignedToMe.NumeroChiamata = " & Ticket.NumeroChiamata.ToString & ")"
				End If
			Next
		End If

		' The new form receives this form's from and join strings for each of the three sources,
		' each followed by the where clause built here. It also gets the current list type and a
		' title built from the Elenco_ticket and lowercased Selezione resources. The connection
		' timeout is read from ModuloInizio.ChiaviRegistro_public, not from
		' ConnectionTimeOut_internal.
		If (Form.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ModuloInizio.ChiaviRegistro_public.ConnectionTimeOut, VersioneDataBase_internal, False, StringaFromSQL_internal, StringaJoinSQL_internal, StringaJoinSQL, StringaFromSQLFallBackPrimoLivello_internal, StringaJoinSQLFallBackPrimoLivello_internal, StringaJoinSQLFallBackPrimoLivello, StringaFromSQLFallBackSecondoLivello_internal, StringaJoinSQLFallBackSecondoLivello_internal, StringaJoinSQLFallBackSecondoLivello, TipoElencoCorrente_internal, ProgressBarCaricamentoDati_internal, _
							   My.Resources.Elenco_ticket & " (" & My.Resources.Selezione.ToLower & ")", PuntatoreStruttura_internal, False) = True) Then
			' The new form loads its data only when ShowNoDialogConDati returns True. DoEvents
			' lets pending window messages be processed before the asynchronous load starts and
			' the form takes focus.
			Application.DoEvents()
			Form.CaricaTabellaStoricoChiamateAsincrona()
			Form.Focus()
		End If
	End Sub

	''' <summary>
	''' Opens a new list holding every row of this grid plus every row of another open MDI child,
	''' whose window handle comes from the clicked item's Tag. It has no Handles clause, so it fires
	''' only for items attached to it with AddHandler, and each such item's Tag must hold an IntPtr
	''' window handle.
	''' </summary>
	Private Sub MenuUnisciCon_Click(sender As Object, e As EventArgs)
		Dim Ticket As PuntatoreOggettoTicket
		Dim Indice As Integer
		Dim StringaJoinSQL As String = ""
		Dim StringaJoinSQLFallBackPrimoLivello As String = ""
		Dim StringaJoinSQLFallBackSecondoLivello As String = ""
		Dim Form As FormElencoChiamateEreditato351 = New FormElencoChiamateEreditato351()

		Form.MdiParent = ModuloInizio.FinestraMDIMain_global

		' Uses Rows, not SelectedRows, so the whole list takes part whatever is selected. An empty
		' grid leaves all three strings empty when the loop ends.
		For Indice = 0 To GrigliaDatiVB.Rows.Count - 1
			Ticket = GrigliaDatiVB.Rows(Indice).Tag

			If (Indice = 0) Then
				StringaJoinSQL = " where (StoricoChiamate.SIDOrganizzazione = '" & Ticket.SIDOrganizzazione.ToString & "'"
				StringaJoinSQL = StringaJoinSQL & "         and StoricoChiamate.SIDTipoChiamata = '" & Ticket.SIDTipoChiamata.ToString & "'"
				StringaJoinSQL = StringaJoinSQL & "         and StoricoChiamate.AnnoRiferimento = " & Ticket.AnnoRiferimento.ToString
				StringaJoinSQL = StringaJoinSQL & "         and StoricoChiamate.NumeroChiamata = " & Ticket.NumeroChiamata.ToString & ")"

				StringaJoinSQLFallBackPrimoLivello = " where (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & Ticket.SIDOrganizzazione.ToString & "'"
				StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & "         and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = '" & Ticket.SIDTipoChiamata.ToString & "'"
				StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & "         and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = " & Ticket.AnnoRiferimento.ToString
				StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & "         and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = " & Ticket.NumeroChiamata.ToString & ")"

				StringaJoinSQLFallBackSecondoLivello = " where (VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & Ticket.SIDOrganizzazione.ToString & "'"
				StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & "         and VWListOfTicketsAssignedToMe.SIDTipoChiamata = '" & Ticket.SIDTipoChiamata.ToString & "'"
				StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & "         and VWListOfTicketsAssignedToMe.AnnoRiferimento = " & Ticket.AnnoRiferimento.ToString
				StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & "         and VWListOfTicketsAssignedToMe.NumeroChiamata = " & Ticket.NumeroChiamata.ToString & ")"
			Else
				' Later rows append " or" groups in the same format the extract command uses.
				StringaJoinSQL = StringaJoinSQL & " or (StoricoChiamate.SIDOrganizzazione = '" & Ticket.SIDOrganizzazione.ToString & "'"
				StringaJoinSQL = StringaJoinSQL & "       and StoricoChiamate.SIDTipoChiamata = '" & Ticket.SIDTipoChiamata.ToString & "'"
				StringaJoinSQL = StringaJoinSQL & "       and StoricoChiamate.AnnoRiferimento = " & Ticket.AnnoRiferimento.ToString
				StringaJoinSQL = StringaJoinSQL & "       and StoricoChiamate.NumeroChiamata = " & Ticket.NumeroChiamata.ToString & ")"

				StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & " or (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & Ticket.SIDOrganizzazione.ToString & "'"
				StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & "       and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = '" & Ticket.SIDTipoChiamata.ToString & "'"
				StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & "       and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = " & Ticket.AnnoRiferimento.ToString
				StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & "       and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = " & Ticket.NumeroChiamata.ToString & ")"

				StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & " or (VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & Ticket.SIDOrganizzazione.ToString & "'"
				StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & "       and VWListOfTicketsAssignedToMe.SIDTipoChiamata = '" & Ticket.SIDTipoChiamata.ToString & "'"
				StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & "       and VWListOfTicketsAssignedToMe.AnnoRiferimento = " & Ticket.AnnoRiferimento.ToString
				StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & "       and VWListOfTicketsAssignedToMe.NumeroChiamata = " & Ticket.NumeroChiamata.ToString & ")"
			End If
		Next

		'Accodo al comando eventuali elementi nell'elenco selezionati
		For Each FormFiglio As FormMDIChildGenerico In ModuloInizio.FinestraMDIMain_global.MdiChildren
			' sender.tag is read late-bound, which Option Strict Off allows, and compared with
			' each child's Handle. Only the child whose handle matches adds rows; if none matches,
			' the result holds this grid's rows alone.
			If FormFiglio.Handle = CType(sender.tag, IntPtr) Then
				' A ticket that appears in both lists simply repeats a group, and an or of
				' identical conditions selects it no more often.
				For Indice = 0 To FormFiglio.GrigliaDatiVB.Rows.Count - 1
					Ticket = FormFiglio.GrigliaDatiVB.Rows(Indice).Tag

					' Rows from the other list are appended with " or" after the groups written
					' from this list's rows, or open the clause with " where" when there are none.
					StringaJoinSQL = StringaJoinSQL & If(StringaJoinSQL = "", " where", " or") & " (StoricoChiamate.SIDOrganizzazione = '" & Ticket.SIDOrganizzazione.ToString & "'"
					StringaJoinSQL = StringaJoinSQL & "       and StoricoChiamate.SIDTipoChiamata = '" & Ticket.SIDTipoChiamata.ToString & "'"
					StringaJoinSQL = StringaJoinSQL & "       and StoricoChiamate.AnnoRiferimento = " & Ticket.AnnoRiferimento.ToString
					StringaJoinSQL = StringaJoinSQL & "       and StoricoChiamate.NumeroChiamata = " & Ticket.NumeroChiamata.ToString & ")"

					StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & If(StringaJoinSQLFallBackPrimoLivello = "", " where", " or") & " (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & Ticket.SIDOrganizzazione.ToString & "'"
					StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & "       and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = '" & Ticket.SIDTipoChiamata.ToString & "'"
					StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & "       and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = " & Ticket.AnnoRiferimento.ToString
					StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello & "       and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = " & Ticket.NumeroChiamata.ToString & ")"

					StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & If(StringaJoinSQLFallBackSecondoLivello = "", " where", " or") & " (VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & Ticket.SIDOrganizzazione.ToString & "'"
					StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & "       and VWListOfTicketsAssignedToMe.SIDTipoChiamata = '" & Ticket.SIDTipoChiamata.ToString & "'"
					StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & "       and VWListOfTicketsAssignedToMe.AnnoRiferimento = " & Ticket.AnnoRiferimento.ToString
					StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello & "       and VWListOfTicketsAssignedToMe.NumeroChiamata = " & Ticket.NumeroChiamata.ToString & ")"
				Next
			End If
		Next

		' Same call as in the extract command, except that the title is built from the Unione
		' resource instead of Selezione.
		If (Form.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ModuloInizio.ChiaviRegistro_public.ConnectionTimeOut, VersioneDataBase_internal, False, StringaFromSQL_internal, StringaJoinSQL_internal, StringaJoinSQL, StringaFromSQLFallBackPrimoLivello_internal, StringaJoinSQLFallBackPrimoLivello_internal, StringaJoinSQLFallBackPrimoLivello, StringaFromSQLFallBackSecondoLivello_internal, StringaJoinSQLFallBackSecondoLivello_internal, StringaJoinSQLFallBackSecondoLivello, TipoElencoCorrente_internal, ProgressBarCaricamentoDati_internal, _
							   My.Resources.Elenco_ticket & " (" & My.Resources.Unione.ToLower & ")", PuntatoreStruttura_internal, False) = True) Then
			Application.DoEvents()
			Form.CaricaTabellaStoricoChiamateAsincrona()
			Form.Focus()
		End If

	End Sub

	''' <summary>
	''' Reloads this form's list with the same asynchronous loader the extract and merge commands
	''' start on their new forms.
	''' </summary>
	Private Sub MenuStripChiamateAggiorna_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateAggiorna.Click
		CaricaTabellaStoricoChiamateAsincrona()
	End Sub


	''' <summary>
	''' Lets the user change column visibility through FormElencoGestioneColonne. When the dialog
	''' returns True, it copies each grid column's Visible into the collection for the current list
	''' type, saves that collection and reloads.
	''' </summary>
	Private Sub MenuStripChiamateColonneGestisci_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateColonneGestisci.Click
		Dim FormGestioneColonne As FormElencoGestioneColonne = New FormElencoGestioneColonne()
		Dim Indice As Integer

		If (FormGestioneColonne.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB) = True) Then
			' Only CHIAMATE_APERTE and CHIAMATE_CHIUSE have a column collection to update here.
			Select Case TipoElencoCorrente_internal
				Case TipoElencoChiamate.CHIAMATE_APERTE
					'Allineo le proprietà SwMostraColonna tra la griglia e la relativa collection
					For Indice = 0 To GrigliaDatiVB.Columns.Count - 1
						' Each grid column is matched to its collection entry by Name through
						' ColonnaPerNome. The copy runs before ScriviChiaveMostraColonne, so the
						' saved key reflects the choices just made in the dialog.
						TabellaChiamateAperte_internal.ColonnaPerNome(GrigliaDatiVB.Columns(Indice).Name).SwMostraColonna = GrigliaDatiVB.Columns(Indice).Visible
					Next

					'Salvo la chiave in registry contenente l'aspetto della griglia modificato
					TabellaChiamateAperte_internal.ScriviChiaveMostraColonne("")
				Case TipoElencoChiamate.CHIAMATE_CHIUSE
					'Allineo le proprietà SwMostraColonna tra la griglia e la relativa collection
					For Indice = 0 To GrigliaDatiVB.Columns.Count - 1
						' Same alignment as above, applied to the closed-calls collection.
						TabellaChiamateChiuse_internal.ColonnaPerNome(GrigliaDatiVB.Columns(Indice).Name).SwMostraColonna = GrigliaDatiVB.Columns(Indice).Visible
					Next

					'Salvo la chiave in registry contenente l'aspetto della griglia modificato
					TabellaChiamateChiuse_internal.ScriviChiaveMostraColonne("")
			End Select
			' The reload runs for any list type once the dialog returns True, including types that
			' had no collection to update.
			CaricaTabellaStoricoChiamateAsincrona()

		End If
	End Sub

	''' <summary>
	''' Saves the current column visibility and order under a name the user enters, and asks before
	''' overwriting an existing layout with that name.
	''' </summary>
	Private Sub MenuStripChiamateLayoutSalva_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateLayoutSalva.Click
		Dim Form As FormInserimentoNomeLayout = New FormInserimentoNomeLayout()
		Dim NomeLayout As String = ""
		Dim RispostaForm As System.Windows.Forms.DialogResult
		Dim RispostaMsgBox As MsgBoxResult

		' NomeLayout is passed to ShowDialogConDati and is then used as the layout name, but only
		' after an OK result.
		RispostaForm = Form.ShowDialogConDati(NomeLayout)
		If (RispostaForm = System.Windows.Forms.DialogResult.OK) Then
			'Estraggo il layout e provo a sovrascriverlo. In caso il layout non sia stato salvato in precedenza viene creato
			Select Case TipoElencoCorrente_internal
				Case TipoElencoChiamate.CHIAMATE_APERTE
					' LayoutGiàPresente decides whether to ask. A new name skips the question by
					' setting the answer to Yes, so both cases share the write below.
					If (TabellaChiamateAperte_internal.LayoutGiàPresente(NomeLayout)) Then
						RispostaMsgBox = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, vbQuestion + vbYesNo, My.Resources.Attenzione)
					Else
						RispostaMsgBox = MsgBoxResult.Yes
					End If

					If (RispostaMsgBox = MsgBoxResult.Yes) Then
						' Visibility and column order are written under the same name, so each
						' saved layout has both parts.
						TabellaChiamateAperte_internal.ScriviChiaveMostraColonne(NomeLayout)
						TabellaChiamateAperte_internal.ScriviChiaveOrdineColonne(NomeLayout)
						MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, vbOKOnly + vbInformation, My.Resources.Attenzione)
					End If
				' The closed-calls list follows the same steps with its own collection. Any other
				' list type saves nothing and shows no message.
				Case TipoElencoChiamate.CHIAMATE_CHIUSE
					If (TabellaChiamateChiuse_internal.LayoutGiàPresente(NomeLayout)) Then
						RispostaMsgBox = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, vbQuestion + vbYesNo, My.Resources.Attenzione)
					Else
						RispostaMsgBox = MsgBoxResult.Yes
					End If

					If (RispostaMsgBox = MsgBoxResult.Yes) Then
						TabellaChiamateChiuse_internal.ScriviChiaveMostraColonne(NomeLayout)
						TabellaChiamateChiuse_internal.ScriviChiaveOrdineColonne(NomeLayout)
						MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, vbOKOnly + vbInformation, My.Resources.Attenzione)
					End If
			End Select
		End If
	End Sub

End Class

' Builds three parallel SQL select lists for the TabellaChiamateAperte_internal grid. They differ
' only in their source: the StoricoChiamate table, then VWListOfTicketsAssignedToMyGroups as the
' first fallback and VWListOfTicketsAssignedToMe as the second. A fixed key block comes first. The
' method then walks the grid's columns in display order and appends, for each visible one, the
' fields or scalar-function calls that feed it, keeping the three strings in step. Local switches
' make sure fields shared by several grid columns are appended once per call. The matching count
' and order-by strings are set in the same pass, and all nine results are left in class fields
' rather than returned.
Imports LogicaEntita
Imports NetConnector
Imports LanleRix.ModuliGrafici
Imports LanleRix.Classi
Imports LanleRix.Dichiarazioni
Imports LanleRix.ModuliComuni
Imports LanleRix.ProceduraStoredSQL

Partial Public Class FormElencoChiamateEreditato350
	Inherits FormElencoChiamateEreditatoGenerico

#Region "DICHIARAZIONE PROCEDURE INVOCATE PER SOTTOMISSIONI"

	''' <summary>
	''' Every call starts all nine strings from fresh assignments, so calling it again after columns
	''' are shown, hidden or reordered rebuilds the lists instead of growing the previous ones. Only
	''' select lists, count projections and order-by clauses are produced; no from, join or where
	''' text is written here. Any text that completes these strings must expose Organizzazioni and
	''' the matching table or view under exactly these names, because every item is qualified with
	''' them.
	''' </summary>
	Public Sub CaricaStringheSQLTabellaChiamateAperte()

		' Loop index over the display positions of TabellaChiamateAperte_internal, from
		' PRIMA_COLONNA to ULTIMA_COLONNA inclusive.
		Dim i As Integer

		' One switch for each group of database fields that can be reached from more than one grid
		' column, or from the same column more than once. True means the group has not yet been
		' appended. Being locals, they start over on every call, so one build never suppresses
		' fields in the next.
		Dim SwTipoOggetto As Boolean
		Dim SwDataApertura As Boolean
		Dim SwDataPrimaAssegnazione As Boolean
		Dim SwDataSospensione As Boolean
		Dim SwDataChiusura As Boolean
		Dim SwDataAnnullamento As Boolean
		Dim SwDataLavorazioneCorrente As Boolean
		Dim SwDataValutazione As Boolean
		Dim SwDataModifica As Boolean
		Dim SwContratto As Boolean
		Dim SwTipoGruppoSupporto As Boolean
		Dim SwTipoProblema As Boolean
		Dim SwTipoSoluzione As Boolean

		' All switches start True, so the first visible column of a group emits the group's fields
		' and clears the switch, and later columns of the same group add nothing. A new switch
		' left without this assignment would default to False, because that is the Boolean default
		' in VB, and its group would then silently never be selected.
		SwTipoOggetto = True
		SwDataApertura = True
		SwDataPrimaAssegnazione = True
		SwDataSospensione = True
		SwDataChiusura = True
		SwDataAnnullamento = True
		SwDataLavorazioneCorrente = True
		SwDataValutazione = True
		SwDataModifica = True
		SwContratto = True
		SwTipoGruppoSupporto = True
		SwTipoProblema = True
		SwTipoSoluzione = True

		' The three count strings hold only the projection, a single column named NumeroRecord.
		' They are textually identical since none of them names a source; what they count depends
		' entirely on what is appended to each.
		StringaCountSQL_internal = "Select count(*) as NumeroRecord"
		StringaCountSQLFallBackPrimoLivello_internal = "Select count(*) as NumeroRecord"
		StringaCountSQLFallBackSecondoLivello_internal = "Select count(*) as NumeroRecord"

		' Order-by for the main query: organisation description, then the call key
		' SIDTipoChiamata, AnnoRiferimento, NumeroChiamata. Each string starts with a space so it
		' can be appended straight after other SQL text. All four sort keys are also in the fixed
		' part of the select list. This matters when distinct is on, because SQL Server then
		' requires order-by items to appear in the select list.
		StringaOrderSQL_internal = " order by Organizzazioni.DescrizioneOrganizzazione," _
																 & " StoricoChiamate.SIDTipoChiamata," _
																 & " StoricoChiamate.AnnoRiferimento," _
																 & " StoricoChiamate.NumeroChiamata"
		' Same ordering for the first fallback, qualified with VWListOfTicketsAssignedToMyGroups.
		' It must stay aligned with the main order so every source returns rows in the same
		' sequence.
		StringaOrderSQLFallBackPrimoLivello_internal = " order by Organizzazioni.DescrizioneOrganizzazione," _
																								 & " VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata," _
																								 & " VWListOfTicketsAssignedToMyGroups.AnnoRiferimento," _
																								 & " VWListOfTicketsAssignedToMyGroups.NumeroChiamata"
		' Same ordering again for the second fallback, qualified with VWListOfTicketsAssignedToMe.
		StringaOrderSQLFallBackSecondoLivello_internal = " order by Organizzazioni.DescrizioneOrganizzazione," _
																										 & " VWListOfTicketsAssignedToMe.SIDTipoChiamata," _
																										 & " VWListOfTicketsAssignedToMe.AnnoRiferimento," _
																										 & " VWListOfTicketsAssignedToMe.NumeroChiamata"
		' The main select list is reset here. The optional distinct keyword goes directly after
		' select. The leading spaces on the following column text keep tokens apart either way,
		' giving "select   Organizzazioni..." or "select distinct   Organizzazioni...".
		StringaQuerySQL_internal = "select"
		' SwSelectWithDistinct_internal is only read here. Its value at call time decides distinct
		' for all three lists alike, so changing it afterwards has no effect until the next
		' rebuild.
		If SwSelectWithDistinct_internal Then
			StringaQuerySQL_internal &= " distinct"
		End If
		' Fixed key block: organisation description plus the four-part call key SIDOrganizzazione,
		' SIDTipoChiamata, AnnoRiferimento, NumeroChiamata. The last item has no trailing comma,
		' and every fragment appended later begins with ", ", so the list stays well formed
		' whatever columns are visible. A new fragment written without that leading comma would
		' fuse with the previous item and break the statement.
		StringaQuerySQL_internal &= "   Organizzazioni.DescrizioneOrganizzazione,"
		StringaQuerySQL_internal &= "   StoricoChiamate.SIDOrganizzazione,"
		StringaQuerySQL_internal &= "   StoricoChiamate.SIDTipoChiamata,"
		StringaQuerySQL_internal &= "   StoricoChiamate.AnnoRiferimento,"
		StringaQuerySQL_internal &= "   StoricoChiamate.NumeroChiamata"
		' First fallback list, built with the same key block in the same order so the three result
		' sets share their leading columns and can be read the same way.
		StringaQuerySQLFallBackPrimoLivello_internal = "select"
		If SwSelectWithDistinct_internal Then
			StringaQuerySQLFallBackPrimoLivello_internal &= " distinct"
		End If
		StringaQuerySQLFallBackPrimoLivello_internal &= "   Organizzazioni.DescrizioneOrganizzazione,"
		StringaQuerySQLFallBackPrimoLivello_internal &= "   VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
		StringaQuerySQLFallBackPrimoLivello_internal &= "   VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
		StringaQuerySQLFallBackPrimoLivello_internal &= "   VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
		StringaQuerySQLFallBackPrimoLivello_internal &= "   VWListOfTicketsAssignedToMyGroups.NumeroChiamata"
		' Second fallback list, with the same layout once more.
		StringaQuerySQLFallBackSecondoLivello_internal = "select"
		If SwSelectWithDistinct_internal Then
			StringaQuerySQLFallBackSecondoLivello_internal &= " distinct"
		End If
		StringaQuerySQLFallBackSecondoLivello_internal &= "   Organizzazioni.DescrizioneOrganizzazione,"
		StringaQuerySQLFallBackSecondoLivello_internal &= "   VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
		StringaQuerySQLFallBackSecondoLivello_internal &= "   VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
		StringaQuerySQLFallBackSecondoLivello_internal &= "   VWListOfTicketsAssignedToMe.AnnoRiferimento,"
		StringaQuerySQLFallBackSecondoLivello_internal &= "   VWListOfTicketsAssignedToMe.NumeroChiamata"
		' Columns are visited by display position through ColonnaPerOrdine, so appended fields
		' follow the order the user sees. A group shared by several columns lands where its first
		' visible member stands. Example: visible order NUMERO_CHIAMATA, LOGIN_OPERATORE_APERTURA,
		' STATO_CHIAMATA, DATA_APERTURA yields the key block, then DataApertura and
		' LoginOperatoreApertura, then the FNTicketStatus call. DATA_APERTURA adds nothing because
		' the opening switch is already False.
		For i = TabellaChiamateAperte_internal.PRIMA_COLONNA To TabellaChiamateAperte_internal.ULTIMA_COLONNA
			' Empty positions and hidden columns are skipped. AndAlso short-circuits, so
			' SwMostraColonna is never read on a Nothing entry.
			If TabellaChiamateAperte_internal.ColonnaPerOrdine(i) IsNot Nothing AndAlso TabellaChiamateAperte_internal.ColonnaPerOrdine(i).SwMostraColonna Then
				' An IndiceColonna value with no Case below adds nothing to any string, since
				' there is no Case Else. A new grid column that needs data must get its own Case
				' here, written for all three lists.
				Select Case TabellaChiamateAperte_internal.ColonnaPerOrdine(i).IndiceColonna
					' The organisation and call-key columns are already served by the fixed block
					' written above, so appending them here would only duplicate select items.
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE
						' non deve caricare nulla nella stringa SQL
					Case IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA
						' non deve caricare nulla nella stringa SQL
					Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO
						' non deve caricare nulla nella stringa SQL
					Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA
						' non deve caricare nulla nella stringa SQL
					Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE
						' non deve caricare nulla nella stringa SQL
					Case IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO
						' non deve caricare nulla nella stringa SQL
					Case IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO
						' non deve caricare nulla nella stringa SQL
					Case IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO
						' non deve caricare nulla nella stringa SQL
					Case IndiceColonnaTabellaChiamate.DATA_APERTURA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
						' Opening date and opening login are appended as a pair whichever of the
						' two columns is visible. suser_sname turns the stored operator SID into a
						' login name, and the alias gives that computed column the same name in
						' all three lists.
						If SwDataApertura Then
							SwDataApertura = False
							StringaQuerySQL_internal &= ", StoricoChiamate.DataApertura"
							StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataApertura"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreApertura) as LoginOperatoreApertura"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataApertura"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreApertura) as LoginOperatoreApertura"
						End If
					' The nearest deadline is computed per row by dbo.FNDateNearestLimit from the
					' call key plus supplier, contract, coverage, priority and opening date. These
					' arguments are read from the source directly, so the call works even when
					' those SID columns are not in the select list. The fragments are joined with
					' no line breaks, so the trailing commas and leading spaces inside each
					' literal keep the argument list valid. Unlike the response, start-processing
					' and fix limit columns below, this one has no alias.
					Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
						StringaQuerySQL_internal &= ", dbo.FNDateNearestLimit(StoricoChiamate.SIDOrganizzazione,"
						StringaQuerySQL_internal &= "                         StoricoChiamate.SIDTipoChiamata,"
						StringaQuerySQL_internal &= "                         StoricoChiamate.AnnoRiferimento,"
						StringaQuerySQL_internal &= "                         StoricoChiamate.NumeroChiamata,"
						StringaQuerySQL_internal &= "                         StoricoChiamate.SIDFornitoreSupporto,"
						StringaQuerySQL_internal &= "                         StoricoChiamate.SIDContratto,"
						StringaQuerySQL_internal &= "                         StoricoChiamate.SIDCopertura,"
						StringaQuerySQL_internal &= "                         StoricoChiamate.SIDPriorità,"
						StringaQuerySQL_internal &= "                         StoricoChiamate.DataApertura)"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNDateNearestLimit(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWListOfTicketsAssignedToMyGroups.NumeroChiamata,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWListOfTicketsAssignedToMyGroups.SIDContratto,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWListOfTicketsAssignedToMyGroups.SIDCopertura,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWListOfTicketsAssignedToMyGroups.SIDPriorità,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWListOfTicketsAssignedToMyGroups.DataApertura)"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNDateNearestLimit(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.AnnoRiferimento,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.NumeroChiamata,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDFornitoreSupporto,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDContratto,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDCopertura,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDPriorità,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.DataApertura)"
					' Status comes from dbo.FNTicketStatus, keyed only by the four-part call key.
					' Like the nearest-deadline call, it is given no alias.
					Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
						StringaQuerySQL_internal &= ", dbo.FNTicketStatus(StoricoChiamate.SIDOrganizzazione,"
						StringaQuerySQL_internal &= "                     StoricoChiamate.SIDTipoChiamata,"
						StringaQuerySQL_internal &= "                     StoricoChiamate.AnnoRiferimento,"
						StringaQuerySQL_internal &= "                     StoricoChiamate.NumeroChiamata)"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNTicketStatus(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.NumeroChiamata)"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNTicketStatus(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.AnnoRiferimento,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.NumeroChiamata)"
					' Any of the three support-group columns pulls SIDTipoGruppoSupporto1,
					' SIDTipoGruppoSupporto2 and SIDGruppoSupporto, once and in that order. Only
					' the identifiers are selected; no description text is fetched here.
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2
						' The switch is cleared before the appends, so a second support-group
						' column later in the loop skips the whole block.
						If SwTipoGruppoSupporto Then
							SwTipoGruppoSupporto = False
							StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoGruppoSupporto1"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto1"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto1"
							StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoGruppoSupporto2"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto2"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto2"
							StringaQuerySQL_internal &= ", StoricoChiamate.SIDGruppoSupporto"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDGruppoSupporto"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDGruppoSupporto"
						End If
					' Four grid columns share this group: first assignment date, current
					' assignment date, and the logins of the assigning and the assigned operator.
					' Showing any one of them appends all four. For example, showing only
					' LOGIN_OPERATORE_ASSEGNATO still adds both dates and both logins.
					Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO, IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE
						If SwDataPrimaAssegnazione Then
							SwDataPrimaAssegnazione = False
							StringaQuerySQL_internal &= ", StoricoChiamate.DataPrimaAssegnazione"
							StringaQuerySQL_internal &= ", StoricoChiamate.DataAssegnazioneCorrente"
							StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione"
							StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataPrimaAssegnazione"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataAssegnazioneCorrente"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreAssegnato) as LoginOperatoreAssegnato"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataPrimaAssegnazione"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataAssegnazioneCorrente"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato"
						End If
					' Suspension date and suspending operator's login, appended together once.
					Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
						If SwDataSospensione Then
							SwDataSospensione = False
							StringaQuerySQL_internal &= ", StoricoChiamate.DataSospensione"
							StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataSospensione"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreSospensione) as LoginOperatoreSospensione"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataSospensione"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreSospensione) as LoginOperatoreSospensione"
						End If
					' Only the suspension SID is selected for this column. It has no switch, so it
					' is appended once for each position where this index appears.
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
						StringaQuerySQL_internal &= ", StoricoChiamate.SIDSospensione"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDSospensione"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDSospensione"
					' Closing date and closing operator's login, appended together once.
					Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
						If SwDataChiusura Then
							SwDataChiusura = False
							StringaQuerySQL_internal &= ", StoricoChiamate.DataChiusura"
							StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataChiusura"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreChiusura) as LoginOperatoreChiusura"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataChiusura"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreChiusura) as LoginOperatoreChiusura"
						End If
					' The contract, priority, coverage and support-supplier columns all depend on
					' the same four SIDs. Any of them appends SIDFornitoreSupporto, SIDContratto,
					' SIDPriorità and SIDCopertura, in that order, once. The deadline functions
					' take these same fields as arguments but read them from the source
					' themselves, so they do not rely on this group being selected.
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA, IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA, IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO
						If SwContratto Then
							SwContratto = False
							StringaQuerySQL_internal &= ", StoricoChiamate.SIDFornitoreSupporto"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDFornitoreSupporto"
							StringaQuerySQL_internal &= ", StoricoChiamate.SIDContratto"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDContratto"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDContratto"
							StringaQuerySQL_internal &= ", StoricoChiamate.SIDPriorità"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDPriorità"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDPriorità"
							StringaQuerySQL_internal &= ", StoricoChiamate.SIDCopertura"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDCopertura"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDCopertura"
						End If
					' Each of the three flags contributes its SID for the description column and
					' its note text for the note column. These six cases are independent,
					' unguarded, and append one field each.
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
						StringaQuerySQL_internal &= ", StoricoChiamate.SIDFlag1"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDFlag1"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDFlag1"
					Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
						StringaQuerySQL_internal &= ", StoricoChiamate.NoteFlag1"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.NoteFlag1"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteFlag1"
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
						StringaQuerySQL_internal &= ", StoricoChiamate.SIDFlag2"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDFlag2"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDFlag2"
					Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
						StringaQuerySQL_internal &= ", StoricoChiamate.NoteFlag2"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.NoteFlag2"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteFlag2"
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
						StringaQuerySQL_internal &= ", StoricoChiamate.SIDFlag3"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDFlag3"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDFlag3"
					Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
						StringaQuerySQL_internal &= ", StoricoChiamate.NoteFlag3"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.NoteFlag3"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteFlag3"
					' Total suspension time comes from dbo.FNSuspensionTotalTime over the call
					' key. The alias MinutiSospensioneTotali gives the computed column the same
					' name in every list.
					Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE
						StringaQuerySQL_internal &= ", dbo.FNSuspensionTotalTime(StoricoChiamate.SIDOrganizzazione,"
						StringaQuerySQL_internal &= "                            StoricoChiamate.SIDTipoChiamata,"
						StringaQuerySQL_internal &= "                            StoricoChiamate.AnnoRiferimento,"
						StringaQuerySQL_internal &= "                            StoricoChiamate.NumeroChiamata) as MinutiSospensioneTotali"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNSuspensionTotalTime(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) as MinutiSospensioneTotali"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNSuspensionTotalTime(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.NumeroChiamata) as MinutiSospensioneTotali"
					' Object type and object SID are selected together, as one fragment with an
					' inner comma, for either object column, once.
					Case IndiceColonnaTabellaChiamate.TIPO_OGGETTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO
						If SwTipoOggetto Then
							SwTipoOggetto = False
							StringaQuerySQL_internal &= ", StoricoChiamate.TipoOggetto, StoricoChiamate.SIDOggetto"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.TipoOggetto, VWListOfTicketsAssignedToMyGroups.SIDOggetto"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.TipoOggetto, VWListOfTicketsAssignedToMe.SIDOggetto"
						End If
					' The workstation column selects only SIDPostazioneContatto. Each
					' alternative-contact column below selects its own text field directly, one
					' field per visible column.
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO
						StringaQuerySQL_internal &= ", StoricoChiamate.SIDPostazioneContatto"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDPostazioneContatto"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDPostazioneContatto"
					Case IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO
						StringaQuerySQL_internal &= ", StoricoChiamate.NomeContattoAlternativo"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.NomeContattoAlternativo"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NomeContattoAlternativo"
					Case IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO
						StringaQuerySQL_internal &= ", StoricoChiamate.TelefonoContattoAlternativo"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.TelefonoContattoAlternativo"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.TelefonoContattoAlternativo"
					Case IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO
						StringaQuerySQL_internal &= ", StoricoChiamate.EmailContattoAlternativo"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.EmailContattoAlternativo"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.EmailContattoAlternativo"
					Case IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO
						StringaQuerySQL_internal &= ", StoricoChiamate.IndirizzoContattoAlternativo"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.IndirizzoContattoAlternativo"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.IndirizzoContattoAlternativo"
					Case IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO
						StringaQuerySQL_internal &= ", StoricoChiamate.NoteContattoAlternativo"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.NoteContattoAlternativo"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteContattoAlternativo"
					' Any of the three problem-type columns appends all three problem-type SIDs
					' once, in the same shape as the support-group and solution-type groups.
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3
						If SwTipoProblema Then
							SwTipoProblema = False
							StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoProblema1"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDTipoProblema1"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoProblema1"
							StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoProblema2"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDTipoProblema2"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoProblema2"
							StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoProblema3"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDTipoProblema3"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoProblema3"
						End If
					' Problem title and problem notes are plain text fields, one for each column.
					Case IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA
						StringaQuerySQL_internal &= ", StoricoChiamate.TitoloProblema"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.TitoloProblema"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.TitoloProblema"
					Case IndiceColonnaTabellaChiamate.NOTE_PROBLEMA
						StringaQuerySQL_internal &= ", StoricoChiamate.NoteProblema"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.NoteProblema"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteProblema"
					' Cancellation date and cancelling operator's login, appended together once.
					Case IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO
						If SwDataAnnullamento Then
							SwDataAnnullamento = False
							StringaQuerySQL_internal &= ", StoricoChiamate.DataAnnullamento"
							StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreAnnullamento) as LoginOperatoreAnnullamento"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataAnnullamento"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreAnnullamento) as LoginOperatoreAnnullamento"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataAnnullamento"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreAnnullamento) as LoginOperatoreAnnullamento"
						End If
					' First processing date is a single field with no switch.
					Case IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE
						StringaQuerySQL_internal &= ", StoricoChiamate.DataPrimaLavorazione"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataPrimaLavorazione"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataPrimaLavorazione"
					' No other case shares this field, so the switch only makes a difference if
					' DATA_LAVORAZIONE_CORRENTE occurs at more than one position of
					' ColonnaPerOrdine.
					Case IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE
						If SwDataLavorazioneCorrente Then
							SwDataLavorazioneCorrente = False
							StringaQuerySQL_internal &= ", StoricoChiamate.DataLavorazioneCorrente"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataLavorazioneCorrente"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataLavorazioneCorrente"
						End If
					' Total processing time comes from dbo.FNProcessingTotalTime over the call
					' key, aliased MinutiLavorazioneTotali in all three lists.
					Case IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE
						StringaQuerySQL_internal &= ", dbo.FNProcessingTotalTime(StoricoChiamate.SIDOrganizzazione,"
						StringaQuerySQL_internal &= "                            StoricoChiamate.SIDTipoChiamata,"
						StringaQuerySQL_internal &= "                            StoricoChiamate.AnnoRiferimento,"
						StringaQuerySQL_internal &= "                            StoricoChiamate.NumeroChiamata) as MinutiLavorazioneTotali"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNProcessingTotalTime(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) as MinutiLavorazioneTotali"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNProcessingTotalTime(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.NumeroChiamata) as MinutiLavorazioneTotali"
					' Any of the three solution-type columns appends the three solution-type SIDs
					' once.
					Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3
						If SwTipoSoluzione Then
							SwTipoSoluzione = False
							StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoSoluzione1"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDTipoSoluzione1"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoSoluzione1"
							StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoSoluzione2"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDTipoSoluzione2"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoSoluzione2"
							StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoSoluzione3"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDTipoSoluzione3"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoSoluzione3"
						End If
					Case IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE
						StringaQuerySQL_internal &= ", StoricoChiamate.NoteSoluzione"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.NoteSoluzione"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteSoluzione"
					' Evaluation date and evaluating operator's login, appended together once.
					Case IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE
						If SwDataValutazione Then
							SwDataValutazione = False
							StringaQuerySQL_internal &= ", StoricoChiamate.DataValutazione"
							StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreValutazione) as LoginOperatoreValutazione"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataValutazione"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreValutazione) as LoginOperatoreValutazione"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataValutazione"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreValutazione) as LoginOperatoreValutazione"
						End If
					' Evaluation, external call code, activity deadline and completion percentage
					' are plain fields, one for each column. Accented identifiers such as
					' DataScadenzaAttività are sent exactly as written, so they must match the
					' database names character for character.
					Case IndiceColonnaTabellaChiamate.VALUTAZIONE
						StringaQuerySQL_internal &= ", StoricoChiamate.Valutazione"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.Valutazione"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.Valutazione"
					Case IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA
						StringaQuerySQL_internal &= ", StoricoChiamate.CodiceChiamataEsterna"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.CodiceChiamataEsterna"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.CodiceChiamataEsterna"
					Case IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA
						StringaQuerySQL_internal &= ", StoricoChiamate.DataScadenzaAttività"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataScadenzaAttività"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataScadenzaAttività"
					Case IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO
						StringaQuerySQL_internal &= ", StoricoChiamate.PercentualeCompletamento"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.PercentualeCompletamento"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.PercentualeCompletamento"
					' Modification date and modifying operator's login, appended together once.
					Case IndiceColonnaTabellaChiamate.DATA_MODIFICA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA
						If SwDataModifica Then
							SwDataModifica = False
							StringaQuerySQL_internal &= ", StoricoChiamate.DataModifica"
							StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataModifica"
							StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreModifica) as LoginOperatoreModifica"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataModifica"
							StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreModifica) as LoginOperatoreModifica"
						End If
					' Response limit via dbo.FNDateResponseLimit, which takes the same nine
					' arguments as FNDateNearestLimit in the same order, aliased
					' DataResponseLimite. When a similar column is added, all three lists need the
					' identical argument order, with only the source prefix changing.
					Case IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE
						StringaQuerySQL_internal &= ", dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione,"
						StringaQuerySQL_internal &= "                          StoricoChiamate.SIDTipoChiamata,"
						StringaQuerySQL_internal &= "                          StoricoChiamate.AnnoRiferimento,"
						StringaQuerySQL_internal &= "                          StoricoChiamate.NumeroChiamata,"
						StringaQuerySQL_internal &= "                          StoricoChiamate.SIDFornitoreSupporto,"
						StringaQuerySQL_internal &= "                          StoricoChiamate.SIDContratto,"
						StringaQuerySQL_internal &= "                          StoricoChiamate.SIDCopertura,"
						StringaQuerySQL_internal &= "                          StoricoChiamate.SIDPriorità,"
						StringaQuerySQL_internal &= "                          StoricoChiamate.DataApertura) as DataResponseLimite"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNDateResponseLimit(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWListOfTicketsAssignedToMyGroups.NumeroChiamata,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWListOfTicketsAssignedToMyGroups.SIDContratto,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWListOfTicketsAssignedToMyGroups.SIDCopertura,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWListOfTicketsAssignedToMyGroups.SIDPriorità,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWListOfTicketsAssignedToMyGroups.DataApertura) as DataResponseLimite"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNDateResponseLimit(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.AnnoRiferimento,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.NumeroChiamata,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.SIDFornitoreSupporto,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.SIDContratto,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.SIDCopertura,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.SIDPriorità,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.DataApertura) as DataResponseLimite"
					' Start-processing limit via dbo.FNDateStartProcessingLimit, with the same
					' nine arguments in the same order, aliased DataStartProcessingLimite.
					Case IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE
						StringaQuerySQL_internal &= ", dbo.FNDateStartProcessingLimit(StoricoChiamate.SIDOrganizzazione,"
						StringaQuerySQL_internal &= "                                 StoricoChiamate.SIDTipoChiamata,"
						StringaQuerySQL_internal &= "                                 StoricoChiamate.AnnoRiferimento,"
						StringaQuerySQL_internal &= "                                 StoricoChiamate.NumeroChiamata,"
						StringaQuerySQL_internal &= "                                 StoricoChiamate.SIDFornitoreSupporto,"
						StringaQuerySQL_internal &= "                                 StoricoChiamate.SIDContratto,"
						StringaQuerySQL_internal &= "                                 StoricoChiamate.SIDCopertura,"
						StringaQuerySQL_internal &= "                                 StoricoChiamate.SIDPriorità,"
						StringaQuerySQL_internal &= "                                 StoricoChiamate.DataApertura) as DataStartProcessingLimite"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNDateStartProcessingLimit(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWListOfTicketsAssignedToMyGroups.NumeroChiamata,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWListOfTicketsAssignedToMyGroups.SIDContratto,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWListOfTicketsAssignedToMyGroups.SIDCopertura,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWListOfTicketsAssignedToMyGroups.SIDPriorità,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWListOfTicketsAssignedToMyGroups.DataApertura) as DataStartProcessingLimite"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNDateStartProcessingLimit(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.AnnoRiferimento,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.NumeroChiamata,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.SIDFornitoreSupporto,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.SIDContratto,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.SIDCopertura,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.SIDPriorità,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.DataApertura) as DataStartProcessingLimite"
					' Fix limit via dbo.FNDateFixLimit, again with the same arguments, aliased
					' DataFixLimite. This is the last case. Once the loop ends, the three lists
					' hold the key block followed by the visible columns' fields in display order.
					Case IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE
						StringaQuerySQL_internal &= ", dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione,"
						StringaQuerySQL_internal &= "                     StoricoChiamate.SIDTipoChiamata,"
						StringaQuerySQL_internal &= "                     StoricoChiamate.AnnoRiferimento,"
						StringaQuerySQL_internal &= "                     StoricoChiamate.NumeroChiamata,"
						StringaQuerySQL_internal &= "                     StoricoChiamate.SIDFornitoreSupporto,"
						StringaQuerySQL_internal &= "                     StoricoChiamate.SIDContratto,"
						StringaQuerySQL_internal &= "                     StoricoChiamate.SIDCopertura,"
						StringaQuerySQL_internal &= "                     StoricoChiamate.SIDPriorità,"
						StringaQuerySQL_internal &= "                     StoricoChiamate.DataApertura) as DataFixLimite"
						StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNDateFixLimit(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.NumeroChiamata,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.SIDContratto,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.SIDCopertura,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.SIDPriorità,"
						StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.DataApertura) as DataFixLimite"
						StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNDateFixLimit(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.AnnoRiferimento,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.NumeroChiamata,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.SIDFornitoreSupporto,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.SIDContratto,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.SIDCopertura,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.SIDPriorità,"
						StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.DataApertura) as DataFixLimite"
				End Select
			End If
		Next i ' TabellaChiamateAperte_internal.Colonne.Colonna

	End Sub

#End Region

End Class

' Turns the node selected in the Albero tree into two SQL strings that group hardware systems by
' CPU and RAM setup. It also builds a window title, a where fragment and a flag, and hands
' everything to the handler of RichiestaQueryElencoHardwareSistemi250. Control runs from the
' node's Tag, through a confirmation prompt, into one Select Case branch per node type. Location
' branches join Hardware to Postazioni, the three service branches build a nested query over a
' link table, and supplier, type, producer, model, cost-centre and flag branches filter Hardware
' columns with no join. The Organizzazione branch and every non-location branch also ask whether
' discarded items belong in the list.
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.StoredProcedures
Imports LanleRix.Classificazione.Classificazione
Imports LanleRix.Painters.Painters
Imports LanleRix.ExtensionMethods.ExtensionMethods
Imports LanleRix.WMI.FunzioniWMI
Imports LanleRix.Localizzazione.Localizzazione
Imports LanleRix.Dati.DS_SeasideTableAdapters
Imports LanleRix.Informazioni.Informazioni
Imports System.Net.Mail
Imports LanleRix.Security.Security
Imports LanleRix.Dati.DS_Seaside

Partial Public Class Asset
	Inherits UserControl

#Region "Enumerazione"

#Region "Metodi privati"

	''' <summary>
	''' Builds two SQL queries for the node selected in Albero, then raises
	''' RichiestaQueryElencoHardwareSistemi250 with them. SelectTabellaReale returns one row per
	''' distinct CPU/RAM setup, with Quantità holding how many systems share it. SelectTabellaFinta
	''' counts those rows. For example, 10 systems spread over 3 setups give 3 rows whose Quantità
	''' values add up to 10, and a count of 3.
	''' </summary>
	Private Sub EnumeraSistemiHardware302()
		' Assigning Nothing gives this variable the default value of its type, which is what the
		' event receives if TipoNodo matches none of the Case labels. Every listed case overwrites
		' it with either QueryStandard or QueryServiziEnterprise.
		Dim StatoHardware As StoredProcedures.TipoQueryHardwareSoftwareServizi = Nothing
		' NomeServer and NomeDataBase are passed unchanged to the event, so the receiver learns
		' from them where to run the two queries.
		Dim NomeServer As String
		Dim NomeDataBase As String
		Dim VersioneDataBase As Version
		' SIDOrganizzazione appears in the where clause of every case and is also passed to the
		' event as a separate argument.
		Dim SIDOrganizzazione As Guid
		' SIDArea through SIDPostazione are compared only with Postazioni columns, and only by the
		' location cases from Area downward.
		Dim SIDArea As Guid
		Dim SIDSito As Guid
		Dim SIDBuilding As Guid
		Dim SIDPiano As Guid
		Dim SIDRoom As Guid
		Dim SIDPostazione As Guid
		Dim SIDHardware As Guid
		' These three SIDs are compared with columns of the service link table, never with
		' Hardware columns.
		Dim SIDGruppoDiServizi As Guid
		Dim SIDServizioEnterprise As Guid
		Dim SIDGruppoDiOggetti As Guid
		' SIDFornitore through SIDFlag3Hardware are compared with columns of Hardware itself,
		' which is why their cases need no join.
		Dim SIDFornitore As Guid
		Dim SIDTipoHardware As Guid
		' SIDProduttoreHardware and SIDModelloHardware narrow the hardware type filter step by
		' step in the producer and model cases, so those nodes must also carry the type SID.
		Dim SIDProduttoreHardware As Guid
		Dim SIDModelloHardware As Guid
		Dim SIDCentroCosto As Guid
		Dim SIDCentroSubCosto As Guid
		Dim SIDCentroSubSubCosto As Guid
		Dim SIDFlag1Hardware As Guid
		Dim SIDFlag2Hardware As Guid
		Dim SIDFlag3Hardware As Guid
		' Both initial instances are replaced before use: TipoNodo by the value read from the Tag,
		' NodoInteressato by Albero.SelectedNode.
		Dim TipoNodo As New TipoNodoAlberoStruttura
		Dim NodoInteressato As New TreeNode
		' The title shown for the list is a localized resource text followed by a space and the
		' node's visible Text.
		Dim TitoloFinestraSistemi As String
		' SelectTabellaReale first holds only the shared select-and-from prefix. Location and
		' attribute cases copy that prefix into SelectTabellaFinta and then replace it with the
		' full query, while service cases overwrite it outright.
		Dim SelectTabellaReale As String
		' In every listed case SelectTabellaFinta ends up as a query that returns a single count,
		' built by wrapping the grouped query in an outer count(*).
		Dim SelectTabellaFinta As String
		' GroupBy is shared by the real and the count query in the location and attribute cases.
		' The service cases write their own group by inline.
		Dim GroupBy As String
		Dim OrderBy As String
		' InnerJoin is assigned only in the location cases. The attribute cases leave it Nothing
		' and never append it.
		Dim InnerJoin As String
		' WhereIniziale is the where clause placed inside both queries. The service cases do not
		' use it and write their conditions inline instead.
		Dim WhereIniziale As String
		' FiltroScaricati is either empty or a single condition starting with and, so it can be
		' appended after any existing condition.
		Dim FiltroScaricati As String
		' WhereFinale repeats the node's scope as and-conditions but never includes the
		' Hardware.RAM <> 0 test that both queries apply.
		Dim WhereFinale As String
		' Stays False for node types that never ask about discarded items. In the cases that do
		' ask, it is True exactly when the user chooses to include them.
		Dim OutputSoloAssetVivi As Boolean = False

		' Pending window messages are processed before the selected node is read. Any handler that
		' runs here can still change Albero.SelectedNode.
		Application.DoEvents()
		' There is no check for a missing selection. With no selected node, the Tag access below
		' throws.
		NodoInteressato = Albero.SelectedNode
		' Tag is an Object, so this member access is late bound. A Tag that lacks any of the
		' members read below fails at run time, not at compile time.
		TipoNodo = CType(NodoInteressato.Tag.TipoNodo, TipoNodoAlberoStruttura)

		' The server, database and version come from the node itself. The query is therefore sent
		' to the database the node was loaded from.
		NomeServer = NodoInteressato.Tag.NomeServer
		' All Tag members are read before the confirmation prompt, so a Tag missing any of them
		' fails even if the user would have answered No.
		NomeDataBase = NodoInteressato.Tag.NomeDataBase
		VersioneDataBase = NodoInteressato.Tag.VersioneDataBase

		' Every SID is read whatever the node type. Each node's Tag must expose all of these
		' members, even the ones its own case never uses.
		SIDOrganizzazione = NodoInteressato.Tag.SIDOrganizzazione
		SIDArea = NodoInteressato.Tag.SIDArea
		SIDSito = NodoInteressato.Tag.SIDSito
		SIDBuilding = NodoInteressato.Tag.SIDBuilding
		SIDPiano = NodoInteressato.Tag.SIDPiano
		SIDRoom = NodoInteressato.Tag.SIDRoom
		SIDPostazione = NodoInteressato.Tag.SIDPostazione
		SIDHardware = NodoInteressato.Tag.SIDHardware
		SIDGruppoDiServizi = NodoInteressato.Tag.SIDGruppoDiServizi
		SIDServizioEnterprise = NodoInteressato.Tag.SIDServizioEnterprise
		SIDGruppoDiOggetti = NodoInteressato.Tag.SIDGruppoDiOggetti
		SIDFornitore = NodoInteressato.Tag.SIDFornitore
		SIDTipoHardware = NodoInteressato.Tag.SIDTipoHardware
		SIDProduttoreHardware = NodoInteressato.Tag.SIDProduttoreHardware
		SIDModelloHardware = NodoInteressato.Tag.SIDModelloHardware
		SIDCentroCosto = NodoInteressato.Tag.SIDCentroCosto
		SIDCentroSubCosto = NodoInteressato.Tag.SIDCentroSubCosto
		SIDCentroSubSubCosto = NodoInteressato.Tag.SIDCentroSubSubCosto
		' Each flag SID is read for every node but filtered only by its own flag case.
		SIDFlag1Hardware = NodoInteressato.Tag.SIDFlag1Hardware
		SIDFlag2Hardware = NodoInteressato.Tag.SIDFlag2Hardware
		SIDFlag3Hardware = NodoInteressato.Tag.SIDFlag3Hardware

		' Any answer other than Yes returns here. No query is built and no event is raised.
		If MsgBox(My.Resources.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata + ". " + My.Resources.Resources.Vuoi_proseguire, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) <> MsgBoxResult.Yes Then Return

		' The same six columns appear in the select, in GroupBy and in OrderBy. A column added to
		' the select but not to GroupBy makes the grouped query invalid.
		SelectTabellaReale = "select count(*) as Quantità, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
		' The prefix ends at the table name, so the location cases can append a join and the
		' attribute cases can append a where clause directly after it.
		SelectTabellaReale &= " from Hardware"
		' Both queries share GroupBy, so the count in SelectTabellaFinta always equals the number
		' of rows SelectTabellaReale returns.
		GroupBy = " group by NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
		' OrderBy uses all six grouped columns, and each group is unique on them, so the row order
		' of the location and attribute results is fully determined.
		OrderBy = " order by NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"

		' There is no Case Else. For a node type not listed, the query strings and the title stay
		' Nothing and StatoHardware keeps its initial value when the event is raised.
		Select Case TipoNodo
			' Of the location levels, only the organisation level asks about discarded items. Its
			' where clause tests Hardware columns only, even though it joins Postazioni.
			Case TipoNodoAlberoStruttura.Organizzazione
				' Location, supplier, type, model, cost-centre and flag nodes pass Hardware. The
				' three service nodes pass Servizi.
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
				' Answering No adds a filter that drops discarded items. Answering Yes leaves the
				' filter empty.
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
					' Each branch of this prompt assigns both OutputSoloAssetVivi and
					' FiltroScaricati, so the flag sent with the event matches whether the filter
					' went into the queries.
					OutputSoloAssetVivi = False
					' Rows whose SIDPostazione equals FunzioniRentador.GUID_POSTAZIONE_SCARICO_250
					' are dropped. Because <> is used, rows with a NULL SIDPostazione are dropped
					' as well.
					FiltroScaricati = " and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
				Else
					OutputSoloAssetVivi = True
					' With an empty filter, WhereFinale for an organisation node becomes the empty
					' string, since it is made of FiltroScaricati alone. The organisation then
					' reaches the receiver only as the separate SIDOrganizzazione argument.
					FiltroScaricati = ""
				End If
				' The grouped query becomes a derived table, and this outer select counts its
				' rows. OrderBy is kept out of the derived table.
				SelectTabellaFinta = "Select count(*) as Quantità"
				' The opening parenthesis here is closed by the ") as TabellaFinta" suffix added
				' when the grouped query is appended.
				SelectTabellaFinta &= " from ("
				' The join matches both organisation and station. Hardware with no Postazioni row
				' in the same organisation is not counted.
				InnerJoin = " inner join Postazioni"
				' The same join text is built in each of the seven location cases, so a change to
				' it has to be repeated in all of them.
				InnerJoin &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
				InnerJoin &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
				' Guid.ToString gives the 36-character hyphenated form. It is placed between
				' quotes as a literal.
				WhereIniziale = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				' Systems with RAM equal to 0 or NULL are left out of every grouping.
				WhereIniziale &= "  and Hardware.RAM <> 0"
				' When the user answers No, WhereIniziale reads: where Hardware.SIDOrganizzazione
				' = 'organisation GUID' and Hardware.RAM <> 0 and Hardware.SIDPostazione <>
				' 'discard GUID'. When the answer is Yes, the last condition is absent.
				WhereIniziale &= FiltroScaricati
				' SelectTabellaFinta has to be built from SelectTabellaReale before the next line
				' reassigns it. In the reverse order, the count would wrap a query that already
				' holds the join, where, group by and order by, and then a second copy of them
				' would be appended.
				SelectTabellaFinta &= SelectTabellaReale + InnerJoin + WhereIniziale + GroupBy + ") as TabellaFinta"
				' After this line SelectTabellaReale reads, in order: the select of Quantità and
				' the six setup columns, from Hardware, the join, the where clause, group by and
				' order by.
				SelectTabellaReale = SelectTabellaReale + InnerJoin + WhereIniziale + GroupBy + OrderBy
				' WhereFinale begins with " and", so the receiver can only append it after an
				' existing condition.
				WhereFinale = FiltroScaricati
				' The node's Text follows a space, so the window title names the selected node
				' after the localized caption.
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_organizzazione + " " + NodoInteressato.Text
			' Area through Postazione nodes do not ask about discarded items and do not use
			' FiltroScaricati. The location columns exist only on Postazioni, which is why the
			' join is needed.
			Case TipoNodoAlberoStruttura.Area
				' The location cases from Area down differ only in how many Postazioni conditions
				' they add to WhereIniziale and WhereFinale, one more per level, and in their
				' title resource.
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
				SelectTabellaFinta = "Select count(*) as Quantità"
				SelectTabellaFinta &= " from ("
				InnerJoin = " inner join Postazioni"
				InnerJoin &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
				InnerJoin &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
				WhereIniziale = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				' The organisation is still matched on Hardware, and the area is matched on the
				' joined Postazioni row.
				WhereIniziale &= "  and Postazioni.SIDArea = '" + SIDArea.ToString + "'"
				' The RAM test closes WhereIniziale in every location case below the organisation,
				' so GroupBy can be appended right after it.
				WhereIniziale &= "  and Hardware.RAM <> 0"
				SelectTabellaFinta &= SelectTabellaReale + InnerJoin + WhereIniziale + GroupBy + ") as TabellaFinta"
				' The real query for an Area node groups only hardware whose joined station has
				' this organisation and this area.
				SelectTabellaReale = SelectTabellaReale + InnerJoin + WhereIniziale + GroupBy + OrderBy
				' WhereFinale checks the organisation on Postazioni rather than on Hardware.
				' Through the join condition both are equal on every joined row, but a query that
				' receives this text must include Postazioni.
				WhereFinale = " and Postazioni.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and Postazioni.SIDArea = '" + SIDArea.ToString + "'"
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_area + " " + NodoInteressato.Text
			' Each deeper level repeats every ancestor's filter. The node's Tag must therefore
			' carry the SIDs of all its ancestors, not only its own.
			Case TipoNodoAlberoStruttura.Sito
				' A site node filters organisation, area and site together. If the Tag's area and
				' site SIDs never occur on the same Postazioni row, both queries return nothing
				' and the count is 0.
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
				SelectTabellaFinta = "Select count(*) as Quantità"
				SelectTabellaFinta &= " from ("
				InnerJoin = " inner join Postazioni"
				InnerJoin &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
				InnerJoin &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
				WhereIniziale = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDArea = '" + SIDArea.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDSito = '" + SIDSito.ToString + "'"
				WhereIniziale &= "  and Hardware.RAM <> 0"
				SelectTabellaFinta &= SelectTabellaReale + InnerJoin + WhereIniziale + GroupBy + ") as TabellaFinta"
				SelectTabellaReale = SelectTabellaReale + InnerJoin + WhereIniziale + GroupBy + OrderBy
				WhereFinale = " and Postazioni.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and Postazioni.SIDArea = '" + SIDArea.ToString + "'"
				' For a site node WhereFinale holds three conditions, organisation, area and site,
				' all on Postazioni.
				WhereFinale &= " and Postazioni.SIDSito = '" + SIDSito.ToString + "'"
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_sito + " " + NodoInteressato.Text
			' A building node adds Postazioni.SIDBuilding, giving four location conditions plus
			' the RAM test in WhereIniziale.
			Case TipoNodoAlberoStruttura.Building
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
				SelectTabellaFinta = "Select count(*) as Quantità"
				SelectTabellaFinta &= " from ("
				InnerJoin = " inner join Postazioni"
				InnerJoin &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
				InnerJoin &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
				WhereIniziale = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDArea = '" + SIDArea.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDSito = '" + SIDSito.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDBuilding = '" + SIDBuilding.ToString + "'"
				WhereIniziale &= "  and Hardware.RAM <> 0"
				SelectTabellaFinta &= SelectTabellaReale + InnerJoin + WhereIniziale + GroupBy + ") as TabellaFinta"
				SelectTabellaReale = SelectTabellaReale + InnerJoin + WhereIniziale + GroupBy + OrderBy
				WhereFinale = " and Postazioni.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and Postazioni.SIDArea = '" + SIDArea.ToString + "'"
				WhereFinale &= " and Postazioni.SIDSito = '" + SIDSito.ToString + "'"
				WhereFinale &= " and Postazioni.SIDBuilding = '" + SIDBuilding.ToString + "'"
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_building + " " + NodoInteressato.Text
			' A Piano node adds Postazioni.SIDPiano, for five location conditions plus the RAM
			' test.
			Case TipoNodoAlberoStruttura.Piano
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
				SelectTabellaFinta = "Select count(*) as Quantità"
				SelectTabellaFinta &= " from ("
				InnerJoin = " inner join Postazioni"
				InnerJoin &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
				InnerJoin &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
				WhereIniziale = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDArea = '" + SIDArea.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDSito = '" + SIDSito.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDBuilding = '" + SIDBuilding.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDPiano = '" + SIDPiano.ToString + "'"
				WhereIniziale &= "  and Hardware.RAM <> 0"
				SelectTabellaFinta &= SelectTabellaReale + InnerJoin + WhereIniziale + GroupBy + ") as TabellaFinta"
				SelectTabellaReale = SelectTabellaReale + InnerJoin + WhereIniziale + GroupBy + OrderBy
				WhereFinale = " and Postazioni.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and Postazioni.SIDArea = '" + SIDArea.ToString + "'"
				WhereFinale &= " and Postazioni.SIDSito = '" + SIDSito.ToString + "'"
				WhereFinale &= " and Postazioni.SIDBuilding = '" + SIDBuilding.ToString + "'"
				WhereFinale &= " and Postazioni.SIDPiano = '" + SIDPiano.ToString + "'"
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_piano + " " + NodoInteressato.Text
			' A Room node adds Postazioni.SIDRoom, for six location conditions plus the RAM test.
			Case TipoNodoAlberoStruttura.Room
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
				SelectTabellaFinta = "Select count(*) as Quantità"
				SelectTabellaFinta &= " from ("
				InnerJoin = " inner join Postazioni"
				InnerJoin &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
				InnerJoin &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
				WhereIniziale = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDArea = '" + SIDArea.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDSito = '" + SIDSito.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDBuilding = '" + SIDBuilding.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDPiano = '" + SIDPiano.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDRoom = '" + SIDRoom.ToString + "'"
				WhereIniziale &= "  and Hardware.RAM <> 0"
				SelectTabellaFinta &= SelectTabellaReale + InnerJoin + WhereIniziale + GroupBy + ") as TabellaFinta"
				SelectTabellaReale = SelectTabellaReale + InnerJoin + WhereIniziale + GroupBy + OrderBy
				WhereFinale = " and Postazioni.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and Postazioni.SIDArea = '" + SIDArea.ToString + "'"
				WhereFinale &= " and Postazioni.SIDSito = '" + SIDSito.ToString + "'"
				WhereFinale &= " and Postazioni.SIDBuilding = '" + SIDBuilding.ToString + "'"
				WhereFinale &= " and Postazioni.SIDPiano = '" + SIDPiano.ToString + "'"
				WhereFinale &= " and Postazioni.SIDRoom = '" + SIDRoom.ToString + "'"
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_room + " " + NodoInteressato.Text
			' A Postazione node filters on Postazioni.SIDPostazione, which the join ties to
			' Hardware.SIDPostazione, so only hardware at that single station is grouped.
			Case TipoNodoAlberoStruttura.Postazione
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
				SelectTabellaFinta = "Select count(*) as Quantità"
				SelectTabellaFinta &= " from ("
				InnerJoin = " inner join Postazioni"
				InnerJoin &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
				InnerJoin &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
				WhereIniziale = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDArea = '" + SIDArea.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDSito = '" + SIDSito.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDBuilding = '" + SIDBuilding.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDPiano = '" + SIDPiano.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDRoom = '" + SIDRoom.ToString + "'"
				WhereIniziale &= "  and Postazioni.SIDPostazione = '" + SIDPostazione.ToString + "'"
				WhereIniziale &= "  and Hardware.RAM <> 0"
				SelectTabellaFinta &= SelectTabellaReale + InnerJoin + WhereIniziale + GroupBy + ") as TabellaFinta"
				SelectTabellaReale = SelectTabellaReale + InnerJoin + WhereIniziale + GroupBy + OrderBy
				WhereFinale = " and Postazioni.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and Postazioni.SIDArea = '" + SIDArea.ToString + "'"
				WhereFinale &= " and Postazioni.SIDSito = '" + SIDSito.ToString + "'"
				WhereFinale &= " and Postazioni.SIDBuilding = '" + SIDBuilding.ToString + "'"
				WhereFinale &= " and Postazioni.SIDPiano = '" + SIDPiano.ToString + "'"
				WhereFinale &= " and Postazioni.SIDRoom = '" + SIDRoom.ToString + "'"
				' This WhereFinale holds seven conditions, the most of any location case.
				WhereFinale &= " and Postazioni.SIDPostazione = '" + SIDPostazione.ToString + "'"
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_postazione + " " + NodoInteressato.Text
			' Service nodes link hardware through
			' SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware rather than through
			' Postazioni.
			Case TipoNodoAlberoStruttura.GruppoDiServizi
				' The three service cases are the only ones that pass QueryServiziEnterprise.
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise

				' This prompt comes after the confirmation prompt, so either answer continues. No
				' adds the filter and Yes leaves it out.
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
					' FiltroScaricati compares Hardware.SIDPostazione, so it still applies even
					' though these queries do not join Postazioni.
					FiltroScaricati = "   and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
					OutputSoloAssetVivi = False
				Else
					FiltroScaricati = ""
					OutputSoloAssetVivi = True
				End If

				' There are three nesting levels. The inner select returns one row per join match,
				' select distinct collapses those rows per system, and the outer select groups
				' them. A system linked twice under the same group gives 2 join rows but 1
				' distinct row, so it adds 1 to Quantità. SIDHardware is part of the distinct list
				' so that two different systems with the same setup are both kept.
				SelectTabellaReale = "select count(*) as Quantità, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
				' The distinct list repeats the six setup columns together with SIDHardware, which
				' keeps one row per system however many links that system has in the selected
				' group.
				SelectTabellaReale &= "  from (select distinct NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM, SIDHardware"
				' The innermost select yields one row per matching link, taking the six setup
				' columns and the system's SID from Hardware.
				SelectTabellaReale &= "          from (select Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU, Hardware.TipoCPU, Hardware.VelocitàCPU, Hardware.RAM, Hardware.SIDHardware"
				SelectTabellaReale &= "                  from Hardware"
				SelectTabellaReale &= "                  inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
				' The join matches both organisation and SIDHardware, so a link row counts only
				' for hardware of the same organisation.
				SelectTabellaReale &= "                    on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
				SelectTabellaReale &= "                    and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
				' The where clause filters the link table's organisation, and the join condition
				' ties it to the Hardware organisation, so both refer to the same one.
				SelectTabellaReale &= "                  where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				SelectTabellaReale &= "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" + SIDGruppoDiServizi.ToString + "'"
				' FiltroScaricati sits inside the innermost where, before the closing parenthesis.
				' It is empty or begins with " and", so the clause stays valid in both cases.
				SelectTabellaReale &= "                    and Hardware.RAM <> 0" + FiltroScaricati + ")"
				' QueryInterna and QueryMediana name the derived tables. No column reference uses
				' these names.
				SelectTabellaReale &= "                 as QueryInterna)"
				SelectTabellaReale &= "        as QueryMediana"
				' Say systems A and B share one setup, with A linked twice and B once. The inner
				' select gives 3 rows, the distinct step gives 2, and this group by turns them
				' into one row with Quantità 2.
				SelectTabellaReale &= "   group by NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
				' This ordering lists four of the six grouped columns.
				SelectTabellaReale &= "   order by NumeroCPU, TipoCPU, VelocitàCPU, RAM"

				' This wraps the same grouped query once more and counts its rows. Unlike the
				' location cases, the count here has no alias.
				SelectTabellaFinta = "select count(*)"
				' The middle select lists the six grouped columns without a count, because the
				' outer count(*) only needs one row per setup.
				SelectTabellaFinta &= "  from (select NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
				' The count query rebuilds the same inner and distinct levels as the real query,
				' line for line. A change to one must be copied to the other, or the count and the
				' row number drift apart.
				SelectTabellaFinta &= "          from (select distinct NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM, SIDHardware"
				SelectTabellaFinta &= "                  from (select Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU, Hardware.TipoCPU, Hardware.VelocitàCPU, Hardware.RAM, Hardware.SIDHardware"
				SelectTabellaFinta &= "                          from Hardware"
				SelectTabellaFinta &= "                          inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
				SelectTabellaFinta &= "                            on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
				SelectTabellaFinta &= "                            and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
				SelectTabellaFinta &= "                          where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				SelectTabellaFinta &= "                            and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" + SIDGruppoDiServizi.ToString + "'"
				SelectTabellaFinta &= "                            and Hardware.RAM <> 0" + FiltroScaricati + ")"
				SelectTabellaFinta &= "                        as QueryInterna)"
				SelectTabellaFinta &= "                as QueryMediana"
				' This group by makes one row per setup inside QueryEsterna, so the outer count
				' equals the number of rows the real query returns.
				SelectTabellaFinta &= "          group by NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM)"
				' QueryEsterna is the alias of the outermost derived table.
				SelectTabellaFinta &= "        as QueryEsterna"

				' WhereFinale names the link table, so any query it is appended to must include
				' that table.
				WhereFinale = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" + SIDGruppoDiServizi.ToString + "'"
				' Because FiltroScaricati is appended last, WhereFinale ends with the
				' discarded-item condition when the user answered No, and with the group condition
				' otherwise.
				WhereFinale &= FiltroScaricati
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_gruppo_di_servizi + " " + NodoInteressato.Text
			' The enterprise service filter is added on top of the service group filter, not in
			' place of it.
			Case TipoNodoAlberoStruttura.ServizioEnterprise
				' This case repeats the service group case and adds one condition on
				' SIDServizioEnterprise to each of the three strings.
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise

				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
					FiltroScaricati = "   and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
					OutputSoloAssetVivi = False
				Else
					FiltroScaricati = ""
					OutputSoloAssetVivi = True
				End If

				SelectTabellaReale = "select count(*) as Quantità, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
				SelectTabellaReale &= "  from (select distinct NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM, SIDHardware"
				SelectTabellaReale &= "          from (select Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU, Hardware.TipoCPU, Hardware.VelocitàCPU, Hardware.RAM, Hardware.SIDHardware"
				SelectTabellaReale &= "                  from Hardware"
				SelectTabellaReale &= "                  inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
				SelectTabellaReale &= "                    on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
				SelectTabellaReale &= "                    and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
				SelectTabellaReale &= "                  where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				SelectTabellaReale &= "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" + SIDGruppoDiServizi.ToString + "'"
				' The enterprise service condition sits inside the innermost where, so it trims
				' join rows before the distinct and group steps.
				SelectTabellaReale &= "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" + SIDServizioEnterprise.ToString + "'"
				SelectTabellaReale &= "                    and Hardware.RAM <> 0" + FiltroScaricati + ")"
				SelectTabellaReale &= "                 as QueryInterna)"
				SelectTabellaReale &= "        as QueryMediana"
				SelectTabellaReale &= "   group by NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
				SelectTabellaReale &= "   order by NumeroCPU, TipoCPU, VelocitàCPU, RAM"

				SelectTabellaFinta = "select count(*)"
				SelectTabellaFinta &= "  from (select NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
				SelectTabellaFinta &= "          from (select distinct NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM, SIDHardware"
				SelectTabellaFinta &= "                  from (select Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU, Hardware.TipoCPU, Hardware.VelocitàCPU, Hardware.RAM, Hardware.SIDHardware"
				SelectTabellaFinta &= "                          from Hardware"
				SelectTabellaFinta &= "                          inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
				SelectTabellaFinta &= "                            on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
				SelectTabellaFinta &= "                            and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
				SelectTabellaFinta &= "                          where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				SelectTabellaFinta &= "                            and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" + SIDGruppoDiServizi.ToString + "'"
				' The count query carries the same extra condition as the real query. Without it,
				' the count would not match the real row count.
				SelectTabellaFinta &= "                            and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" + SIDServizioEnterprise.ToString + "'"
				SelectTabellaFinta &= "                            and Hardware.RAM <> 0" + FiltroScaricati + ")"
				SelectTabellaFinta &= "                        as QueryInterna)"
				SelectTabellaFinta &= "                as QueryMediana"
				SelectTabellaFinta &= "          group by NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM)"
				SelectTabellaFinta &= "        as QueryEsterna"

				WhereFinale = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" + SIDGruppoDiServizi.ToString + "'"
				' WhereFinale gets the same three link-table conditions as the inner where,
				' followed by the optional filter.
				WhereFinale &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" + SIDServizioEnterprise.ToString + "'"
				WhereFinale &= FiltroScaricati
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_servizio_enterprise + " " + NodoInteressato.Text
			' The object group filter is added on top of the service group and enterprise service
			' filters.
			Case TipoNodoAlberoStruttura.GruppoDiOggetti
				' The object group case extends the enterprise service case by one condition on
				' SIDGruppoDiOggetti, in the same three strings.
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise

				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
					FiltroScaricati = "   and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
					OutputSoloAssetVivi = False
				Else
					FiltroScaricati = ""
					OutputSoloAssetVivi = True
				End If

				SelectTabellaReale = "select count(*) as Quantità, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
				SelectTabellaReale &= "  from (select distinct NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM, SIDHardware"
				SelectTabellaReale &= "          from (select Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU, Hardware.TipoCPU, Hardware.VelocitàCPU, Hardware.RAM, Hardware.SIDHardware"
				SelectTabellaReale &= "                  from Hardware"
				SelectTabellaReale &= "                  inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
				SelectTabellaReale &= "                    on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
				SelectTabellaReale &= "                    and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
				SelectTabellaReale &= "                  where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				SelectTabellaReale &= "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" + SIDGruppoDiServizi.ToString + "'"
				SelectTabellaReale &= "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" + SIDServizioEnterprise.ToString + "'"
				' With four link-table conditions, a link is counted only when it matches the
				' organisation, service group, enterprise service and object group at once.
				SelectTabellaReale &= "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" + SIDGruppoDiOggetti.ToString + "'"
				SelectTabellaReale &= "                    and Hardware.RAM <> 0" + FiltroScaricati + ")"
				SelectTabellaReale &= "                 as QueryInterna)"
				SelectTabellaReale &= "        as QueryMediana"
				SelectTabellaReale &= "   group by NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
				SelectTabellaReale &= "   order by NumeroCPU, TipoCPU, VelocitàCPU, RAM"

				SelectTabellaFinta = "select count(*)"
				SelectTabellaFinta &= "  from (select NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
				SelectTabellaFinta &= "          from (select distinct NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM, SIDHardware"
				SelectTabellaFinta &= "                  from (select Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU, Hardware.TipoCPU, Hardware.VelocitàCPU, Hardware.RAM, Hardware.SIDHardware"
				SelectTabellaFinta &= "                          from Hardware"
				SelectTabellaFinta &= "                          inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
				SelectTabellaFinta &= "                            on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
				SelectTabellaFinta &= "                            and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
				SelectTabellaFinta &= "                          where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				SelectTabellaFinta &= "                            and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" + SIDGruppoDiServizi.ToString + "'"
				SelectTabellaFinta &= "                            and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" + SIDServizioEnterprise.ToString + "'"
				' This line mirrors the object group condition of the real query, and the two must
				' stay in step.
				SelectTabellaFinta &= "                            and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" + SIDGruppoDiOggetti.ToString + "'"
				SelectTabellaFinta &= "                            and Hardware.RAM <> 0" + FiltroScaricati + ")"
				SelectTabellaFinta &= "                        as QueryInterna)"
				SelectTabellaFinta &= "                as QueryMediana"
				SelectTabellaFinta &= "          group by NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM)"
				SelectTabellaFinta &= "        as QueryEsterna"

				WhereFinale = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" + SIDGruppoDiServizi.ToString + "'"
				WhereFinale &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" + SIDServizioEnterprise.ToString + "'"
				WhereFinale &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" + SIDGruppoDiOggetti.ToString + "'"
				WhereFinale &= FiltroScaricati
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_gruppo_di_oggetti + " " + NodoInteressato.Text
			' Supplier, type, producer, model, cost-centre and flag nodes filter columns of
			' Hardware directly, with no join. In these cases FiltroScaricati is part of both
			' WhereIniziale and WhereFinale.
			Case TipoNodoAlberoStruttura.Fornitore
				' The attribute cases share one shape. Each asks the prompt, builds WhereIniziale
				' from the organisation, the attribute SIDs, the RAM test and the filter, then
				' builds the two queries and WhereFinale.
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
					FiltroScaricati = "   and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
					OutputSoloAssetVivi = False
				Else
					FiltroScaricati = ""
					OutputSoloAssetVivi = True
				End If
				' The finta query here wraps SelectTabellaReale without InnerJoin, so the
				' Postazioni columns are not available to it.
				SelectTabellaFinta = "Select count(*) as Quantità"
				SelectTabellaFinta &= " from ("
				' Without a join, this where clause follows directly after "from Hardware" in the
				' prefix.
				WhereIniziale = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereIniziale &= "  and Hardware.SIDFornitore = '" + SIDFornitore.ToString + "'"
				WhereIniziale &= "  and Hardware.RAM <> 0"
				WhereIniziale &= FiltroScaricati
				' For a supplier node answered Yes, this reads: Select count(*) as Quantità from
				' (select the setup columns from Hardware where organisation, supplier and RAM
				' tests group by the six columns) as TabellaFinta.
				SelectTabellaFinta &= SelectTabellaReale + WhereIniziale + GroupBy + ") as TabellaFinta"
				SelectTabellaReale = SelectTabellaReale + WhereIniziale + GroupBy + OrderBy
				' WhereFinale repeats the organisation and supplier tests, both on Hardware
				' columns.
				WhereFinale = " and Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and Hardware.SIDFornitore = '" + SIDFornitore.ToString + "'"
				WhereFinale &= FiltroScaricati
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_fornitore + " " + NodoInteressato.Text
			Case TipoNodoAlberoStruttura.TipoHardware
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
					FiltroScaricati = "   and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
					OutputSoloAssetVivi = False
				Else
					FiltroScaricati = ""
					OutputSoloAssetVivi = True
				End If
				SelectTabellaFinta = "Select count(*) as Quantità"
				SelectTabellaFinta &= " from ("
				WhereIniziale = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				' A type node tests Hardware.SIDTipoHardware alone, besides the organisation.
				WhereIniziale &= "  and Hardware.SIDTipoHardware = '" + SIDTipoHardware.ToString + "'"
				WhereIniziale &= "  and Hardware.RAM <> 0"
				WhereIniziale &= FiltroScaricati
				SelectTabellaFinta &= SelectTabellaReale + WhereIniziale + GroupBy + ") as TabellaFinta"
				SelectTabellaReale = SelectTabellaReale + WhereIniziale + GroupBy + OrderBy
				WhereFinale = " and Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and Hardware.SIDTipoHardware = '" + SIDTipoHardware.ToString + "'"
				WhereFinale &= FiltroScaricati
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_tipo_hardware + " " + NodoInteressato.Text
			' A producer node also filters on the hardware type. The Tag must carry both SIDs.
			Case TipoNodoAlberoStruttura.ProduttoreHardware
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
					FiltroScaricati = "   and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
					OutputSoloAssetVivi = False
				Else
					FiltroScaricati = ""
					OutputSoloAssetVivi = True
				End If
				SelectTabellaFinta = "Select count(*) as Quantità"
				SelectTabellaFinta &= " from ("
				WhereIniziale = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereIniziale &= "  and Hardware.SIDTipoHardware = '" + SIDTipoHardware.ToString + "'"
				' The producer test is added after the type test. Both are plain equality checks
				' joined by and.
				WhereIniziale &= "  and Hardware.SIDProduttoreHardware = '" + SIDProduttoreHardware.ToString + "'"
				WhereIniziale &= "  and Hardware.RAM <> 0"
				WhereIniziale &= FiltroScaricati
				SelectTabellaFinta &= SelectTabellaReale + WhereIniziale + GroupBy + ") as TabellaFinta"
				SelectTabellaReale = SelectTabellaReale + WhereIniziale + GroupBy + OrderBy
				WhereFinale = " and Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and Hardware.SIDTipoHardware = '" + SIDTipoHardware.ToString + "'"
				WhereFinale &= " and Hardware.SIDProduttoreHardware = '" + SIDProduttoreHardware.ToString + "'"
				WhereFinale &= FiltroScaricati
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_produttore + " " + NodoInteressato.Text
			' A model node filters type, producer and model together in WhereIniziale.
			Case TipoNodoAlberoStruttura.ModelloHardware
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
					FiltroScaricati = "   and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
					OutputSoloAssetVivi = False
				Else
					FiltroScaricati = ""
					OutputSoloAssetVivi = True
				End If
				SelectTabellaFinta = "Select count(*) as Quantità"
				SelectTabellaFinta &= " from ("
				WhereIniziale = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereIniziale &= "  and Hardware.SIDTipoHardware = '" + SIDTipoHardware.ToString + "'"
				WhereIniziale &= "  and Hardware.SIDProduttoreHardware = '" + SIDProduttoreHardware.ToString + "'"
				' A model node combines type, producer and model, so for the same Tag values it
				' returns a subset of what the producer node returns.
				WhereIniziale &= "  and Hardware.SIDModelloHardware = '" + SIDModelloHardware.ToString + "'"
				WhereIniziale &= "  and Hardware.RAM <> 0"
				WhereIniziale &= FiltroScaricati
				SelectTabellaFinta &= SelectTabellaReale + WhereIniziale + GroupBy + ") as TabellaFinta"
				SelectTabellaReale = SelectTabellaReale + WhereIniziale + GroupBy + OrderBy
				WhereFinale = " and Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and Hardware.SIDTipoHardware = '" + SIDTipoHardware.ToString + "'"
				WhereFinale &= " and Hardware.SIDProduttoreHardware = '" + SIDProduttoreHardware.ToString + "'"
				WhereFinale &= " and Hardware.SIDModelloHardware = '" + SIDModelloHardware.ToString + "'"
				WhereFinale &= FiltroScaricati
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_modello + " " + NodoInteressato.Text
			' Each lower cost-centre level repeats the filters of the levels above it, so its Tag
			' must carry those SIDs too.
			Case TipoNodoAlberoStruttura.CentroCostoPrimoLivello
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
					FiltroScaricati = "   and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
					OutputSoloAssetVivi = False
				Else
					FiltroScaricati = ""
					OutputSoloAssetVivi = True
				End If
				SelectTabellaFinta = "Select count(*) as Quantità"
				SelectTabellaFinta &= " from ("
				WhereIniziale = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				' The first-level cost-centre case tests SIDCentroCosto only.
				WhereIniziale &= "  and Hardware.SIDCentroCosto = '" + SIDCentroCosto.ToString + "'"
				WhereIniziale &= "  and Hardware.RAM <> 0"
				WhereIniziale &= FiltroScaricati
				SelectTabellaFinta &= SelectTabellaReale + WhereIniziale + GroupBy + ") as TabellaFinta"
				SelectTabellaReale = SelectTabellaReale + WhereIniziale + GroupBy + OrderBy
				WhereFinale = " and Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and Hardware.SIDCentroCosto = '" + SIDCentroCosto.ToString + "'"
				WhereFinale &= FiltroScaricati
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_centro_di_costo_di_primo_livello + " " + NodoInteressato.Text
			Case TipoNodoAlberoStruttura.CentroCostoSecondoLivello
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
					FiltroScaricati = "   and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
					OutputSoloAssetVivi = False
				Else
					FiltroScaricati = ""
					OutputSoloAssetVivi = True
				End If
				SelectTabellaFinta = "Select count(*) as Quantità"
				SelectTabellaFinta &= " from ("
				WhereIniziale = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereIniziale &= "  and Hardware.SIDCentroCosto = '" + SIDCentroCosto.ToString + "'"
				' The second level keeps the first-level test and adds SIDCentroSubCosto.
				WhereIniziale &= "  and Hardware.SIDCentroSubCosto = '" + SIDCentroSubCosto.ToString + "'"
				WhereIniziale &= "  and Hardware.RAM <> 0"
				WhereIniziale &= FiltroScaricati
				SelectTabellaFinta &= SelectTabellaReale + WhereIniziale + GroupBy + ") as TabellaFinta"
				SelectTabellaReale = SelectTabellaReale + WhereIniziale + GroupBy + OrderBy
				WhereFinale = " and Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and Hardware.SIDCentroCosto = '" + SIDCentroCosto.ToString + "'"
				WhereFinale &= " and Hardware.SIDCentroSubCosto = '" + SIDCentroSubCosto.ToString + "'"
				WhereFinale &= FiltroScaricati
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_centro_di_costo_di_secondo_livello + " " + NodoInteressato.Text
			Case TipoNodoAlberoStruttura.CentroCostoTerzoLivello
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
					FiltroScaricati = "   and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
					OutputSoloAssetVivi = False
				Else
					FiltroScaricati = ""
					OutputSoloAssetVivi = True
				End If
				SelectTabellaFinta = "Select count(*) as Quantità"
				SelectTabellaFinta &= " from ("
				WhereIniziale = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereIniziale &= "  and Hardware.SIDCentroCosto = '" + SIDCentroCosto.ToString + "'"
				WhereIniziale &= "  and Hardware.SIDCentroSubCosto = '" + SIDCentroSubCosto.ToString + "'"
				' The third level tests all three cost-centre columns.
				WhereIniziale &= "  and Hardware.SIDCentroSubSubCosto = '" + SIDCentroSubSubCosto.ToString + "'"
				WhereIniziale &= "  and Hardware.RAM <> 0"
				WhereIniziale &= FiltroScaricati
				SelectTabellaFinta &= SelectTabellaReale + WhereIniziale + GroupBy + ") as TabellaFinta"
				SelectTabellaReale = SelectTabellaReale + WhereIniziale + GroupBy + OrderBy
				WhereFinale = " and Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and Hardware.SIDCentroCosto = '" + SIDCentroCosto.ToString + "'"
				WhereFinale &= " and Hardware.SIDCentroSubCosto = '" + SIDCentroSubCosto.ToString + "'"
				WhereFinale &= " and Hardware.SIDCentroSubSubCosto = '" + SIDCentroSubSubCosto.ToString + "'"
				WhereFinale &= FiltroScaricati
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_centro_di_costo_di_terzo_livello + " " + NodoInteressato.Text
			' Each flag case filters one flag column on its own, together with the organisation.
			Case TipoNodoAlberoStruttura.Flag1
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
					FiltroScaricati = "   and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
					OutputSoloAssetVivi = False
				Else
					FiltroScaricati = ""
					OutputSoloAssetVivi = True
				End If
				SelectTabellaFinta = "Select count(*) as Quantità"
				SelectTabellaFinta &= " from ("
				WhereIniziale = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereIniziale &= "  and Hardware.SIDFlag1Hardware = '" + SIDFlag1Hardware.ToString + "'"
				WhereIniziale &= "  and Hardware.RAM <> 0"
				WhereIniziale &= FiltroScaricati
				SelectTabellaFinta &= SelectTabellaReale + WhereIniziale + GroupBy + ") as TabellaFinta"
				SelectTabellaReale = SelectTabellaReale + WhereIniziale + GroupBy + OrderBy
				WhereFinale = " and Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and Hardware.SIDFlag1Hardware = '" + SIDFlag1Hardware.ToString + "'"
				WhereFinale &= FiltroScaricati
				' Each of the three flag cases uses its own title resource. Their query strings
				' differ only in the flag column name and SID.
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_Flag1 + " " + NodoInteressato.Text
			Case TipoNodoAlberoStruttura.Flag2
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
					FiltroScaricati = "   and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
					OutputSoloAssetVivi = False
				Else
					FiltroScaricati = ""
					OutputSoloAssetVivi = True
				End If
				SelectTabellaFinta = "Select count(*) as Quantità"
				SelectTabellaFinta &= " from ("
				WhereIniziale = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereIniziale &= "  and Hardware.SIDFlag2Hardware = '" + SIDFlag2Hardware.ToString + "'"
				WhereIniziale &= "  and Hardware.RAM <> 0"
				WhereIniziale &= FiltroScaricati
				SelectTabellaFinta &= SelectTabellaReale + WhereIniziale + GroupBy + ") as TabellaFinta"
				SelectTabellaReale = SelectTabellaReale + WhereIniziale + GroupBy + OrderBy
				WhereFinale = " and Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and Hardware.SIDFlag2Hardware = '" + SIDFlag2Hardware.ToString + "'"
				WhereFinale &= FiltroScaricati
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_Flag2 + " " + NodoInteressato.Text
			Case TipoNodoAlberoStruttura.Flag3
				StatoHardware = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
					FiltroScaricati = "   and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
					OutputSoloAssetVivi = False
				Else
					FiltroScaricati = ""
					OutputSoloAssetVivi = True
				End If
				SelectTabellaFinta = "Select count(*) as Quantità"
				SelectTabellaFinta &= " from ("
				WhereIniziale = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereIniziale &= "  and Hardware.SIDFlag3Hardware = '" + SIDFlag3Hardware.ToString + "'"
				WhereIniziale &= "  and Hardware.RAM <> 0"
				WhereIniziale &= FiltroScaricati
				SelectTabellaFinta &= SelectTabellaReale + WhereIniziale + GroupBy + ") as TabellaFinta"
				SelectTabellaReale = SelectTabellaReale + WhereIniziale + GroupBy + OrderBy
				WhereFinale = " and Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
				WhereFinale &= " and Hardware.SIDFlag3Hardware = '" + SIDFlag3Hardware.ToString + "'"
				WhereFinale &= FiltroScaricati
				TitoloFinestraSistemi = My.Resources.Resources.Elenco_sistemi_hardware_per_Flag3 + " " + NodoInteressato.Text
		End Select

		' The receiver of the event runs the queries and shows the list. The method only assembles
		' them, and it passes on whatever values the matching case assigned.
		RaiseEvent RichiestaQueryElencoHardwareSistemi250(StatoHardware, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SelectTabellaFinta, SelectTabellaReale, TitoloFinestraSistemi, OutputSoloAssetVivi, WhereFinale)
	End Sub

#End Region

#End Region

End Class

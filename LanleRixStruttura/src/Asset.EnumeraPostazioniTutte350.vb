' Turns the node selected in the Albero tree into the pieces of a query over the Postazioni table
' and hands them to whatever handles the RichiestaQueryPostazioni350 event. The method first reads
' the server, the database, the database version and the node type from the node's Tag. A Select
' Case on that type then decides which Tag identifiers become equality filters in a where
' fragment, which tables are joined, whether the Storico flag is set and which localized title
' goes with the list. Every branch that raises the event passes the same nine arguments in the
' same order, with the timeout taken from ConnectionTimeOut_internal. Most branches first show a
' modal Yes/No box, so the event can be held up until the user answers. Node types that land in an
' empty Case raise nothing.
Imports System.Data.SqlClient
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures.LxGestioneUtenza
Imports LanleRix.ModuliComuni.FunzioniRentador

Partial Public Class Asset
	Inherits System.Windows.Forms.UserControl

#Region "Funzioni private"

	''' <summary>
	''' Requires Albero.SelectedNode to be set: with no selection, reading CurrNode.Tag throws a
	''' NullReferenceException. The Tag is read late-bound, so each branch also needs the Tag to
	''' expose the members it reads. A missing member fails only at run time, when that branch runs,
	''' and the event is then never raised. The method returns nothing; its only output is the
	''' event, so callers see a result only through a handler attached to
	''' RichiestaQueryPostazioni350.
	''' </summary>
	Private Sub EnumeraPostazioniTutte350()
		Dim CurrVersion As Version
		Dim SSDatabase As String = ""
		Dim SDatabase As String = ""
		' Assigning Nothing to an enum variable gives its zero value. The real node type is read
		' from the Tag before the Select Case uses it, so this starting value never picks a
		' branch.
		Dim TipoNodo As StoredProcedures.TipoNodoAlberoStruttura = Nothing
		' False by default and set again in every branch that raises the event. Only the service
		' group and enterprise service branches pass True.
		Dim Storico As Boolean = False
		' In practice this carries the from clause. It is set once, before the branch is chosen,
		' and every branch passes the same value.
		Dim ElencoCampiAggiuntivi As String = ""
		Dim JoinAggiuntive As String = ""
		Dim WhereAggiuntive As String = ""
		Dim TitoloAggiuntive As String = ""
		Dim CurrNode As System.Windows.Forms.TreeNode

		' The selected node is read once and kept in CurrNode, so every Tag lookup and the title
		' text below come from the same node. This holds even if the selection changes while a
		' message box is open.
		CurrNode = Albero.SelectedNode

		' Tag is typed Object, so these member reads are resolved at run time by VB late binding.
		' The Tag's VersioneDataBase value must be assignable to Version, or this line throws.
		CurrVersion = CurrNode.Tag.VersioneDataBase
		' The node type is converted explicitly to the enum, so the Select Case compares it
		' against named members rather than a raw late-bound value.
		TipoNodo = CType(CurrNode.Tag.TipoNodo, StoredProcedures.TipoNodoAlberoStruttura)
		' Server and database name come from the node itself, not from a control-wide setting. A
		' node from another server in the same tree therefore produces a query aimed at that
		' server.
		SSDatabase = CurrNode.Tag.NomeServer
		SDatabase = CurrNode.Tag.NomeDataBase

		' Each fragment starts with a space. Joined in order, " from Postazioni", then the join
		' text, then the where text, they form a valid clause with no separators added between
		' them.
		ElencoCampiAggiuntivi = " from Postazioni"
		' Each Case that raises the event builds its own join, where and title from scratch. No
		' branch reuses the text built by another, so adding a branch needs the full set of
		' assignments, Storico included.
		Select Case TipoNodo
			' These structural node types fall into an empty Case on purpose or not, but the
			' effect is the same: no query pieces are built and no event is raised. Selecting such
			' a node leaves the current list untouched.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoOrganizzazione,
			StoredProcedures.TipoNodoAlberoStruttura.NodoAreaFunzionale,
			StoredProcedures.TipoNodoAlberoStruttura.NodoSito,
			StoredProcedures.TipoNodoAlberoStruttura.NodoBuilding,
			StoredProcedures.TipoNodoAlberoStruttura.NodoPiano,
			StoredProcedures.TipoNodoAlberoStruttura.NodoRoom,
			StoredProcedures.TipoNodoAlberoStruttura.NodoTipoPostazione,
			StoredProcedures.TipoNodoAlberoStruttura.NodoFlag1,
			StoredProcedures.TipoNodoAlberoStruttura.NodoFlag2,
			StoredProcedures.TipoNodoAlberoStruttura.NodoFlag3,
			StoredProcedures.TipoNodoAlberoStruttura.NodoFornitore,
			StoredProcedures.TipoNodoAlberoStruttura.NodoGruppoDiSupporto,
			StoredProcedures.TipoNodoAlberoStruttura.NodoOrganigramma,
			StoredProcedures.TipoNodoAlberoStruttura.NodoPosizione,
			StoredProcedures.TipoNodoAlberoStruttura.NodoRuoloFunzionale,
			StoredProcedures.TipoNodoAlberoStruttura.NodoTitolazioni

			' The global list, also used when a server node itself is selected. It is the only
			' query branch with no SIDOrganizzazione filter, so rows from every organization in
			' the database are returned.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniTutte,
			StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniStruttura,
			StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniElencoGlobale, StoredProcedures.TipoNodoAlberoStruttura.ServerAggiornabile, StoredProcedures.TipoNodoAlberoStruttura.ServerLegacy
				Storico = False
				' The inner join keeps only postazioni whose SIDOrganizzazione matches a row in
				' Organizzazioni. This makes the Organizzazioni columns available to whatever
				' consumes the query.
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				' Guid.ToString() gives the default hyphenated 36-character form. It is wrapped in
				' single quotes so it compares as a string literal against the column. The two
				' excluded postazioni identifiers are removed from every branch that lists them
				' here.
				WhereAggiuntive = " where Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString() & "'"
				' The prompt result decides one extra filter. Answering No appends a condition
				' that drops rows in the GUID_ROOM_USCITA room. Answering Yes leaves the where
				' text as it is, so those rows stay in the list.
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				' This is the only query branch whose title is a fixed resource string. The other
				' filtered branches, except the entry, exit and per-year ones, append a space and
				' the node's text.
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_globale
				' Raising the event with no handler attached does nothing in VB. The query pieces
				' are then simply discarded.
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' This branch and the ones below read SIDOrganizzazione from the Tag, always as their
			' first where condition. The Tag of these nodes must carry it as a Guid, or CType
			' throws an InvalidCastException.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniInOrganizzazione
				Dim SIDOrganizzazione As Guid

				' Each Case declares its own SIDOrganizzazione. VB scopes a Dim to its Case block,
				' so the repeated names in later branches do not clash.
				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				' Compared to the global branch, the only change is the leading organization
				' filter, which restricts the list to the organization the node belongs to.
				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString() & "'"
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				' Title example: for a node whose Text is "Alfa", the title is the
				' Elenco_postazioni_per_organizzazione resource, a space, then "Alfa".
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_organizzazione & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' The area, site, building, floor and room branches each add one location filter after
			' the organization filter. Unlike most branches, they do not exclude the two special
			' postazioni and they show no prompt.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniInArea
				Dim SIDOrganizzazione As Guid
				Dim SIDArea As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDArea = CType(CurrNode.Tag.SIDArea, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				' The area filter narrows the organization filter rather than replacing it. A row
				' must match both identifiers to appear.
				WhereAggiuntive &= "   and Postazioni.SIDArea = '" & SIDArea.ToString() & "'"
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_area & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' Same shape as the area branch, with SIDSito read from the Tag and matched against
			' Postazioni.SIDSito.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniInSito
				Dim SIDOrganizzazione As Guid
				Dim SIDSito As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDSito = CType(CurrNode.Tag.SIDSito, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDSito = '" & SIDSito.ToString() & "'"
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_sito & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' Same shape again, matching Postazioni.SIDBuilding against the building identifier
			' stored on the node.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniInBuilding
				Dim SIDOrganizzazione As Guid
				Dim SIDBuilding As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDBuilding = CType(CurrNode.Tag.SIDBuilding, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString() & "'"
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_building & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' Same shape, matching Postazioni.SIDPiano against the floor identifier stored on the
			' node.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniInPiano
				Dim SIDOrganizzazione As Guid
				Dim SIDPiano As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDPiano = CType(CurrNode.Tag.SIDPiano, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPiano = '" & SIDPiano.ToString() & "'"
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_piano & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' Same shape, matching Postazioni.SIDRoom against the node's room. If that room is the
			' GUID_ROOM_USCITA room, those rows appear because no exit-room exclusion is added
			' here.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniInRoom
				Dim SIDOrganizzazione As Guid
				Dim SIDRoom As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDRoom = CType(CurrNode.Tag.SIDRoom, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDRoom = '" & SIDRoom.ToString() & "'"
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_room & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' The three branches for service group, enterprise service and technical role share a
			' second join and add one filter for each level of that hierarchy. Each deeper level
			' repeats the filters of its parents.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniGruppoDiServizi
				Dim SIDOrganizzazione As Guid
				Dim SIDGruppoDiServizi As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDGruppoDiServizi = CType(CurrNode.Tag.SIDGruppoDiServizi, Guid)

				' Storico is True here and in the enterprise service branch only. The value
				' travels unchanged to the event handler.
				Storico = True
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
				' The link table is joined on both SIDOrganizzazione and SIDPostazione. A
				' postazione with no row in it for this organization drops out of the result
				' entirely, before any where condition applies.
				JoinAggiuntive &= " inner join SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"
				JoinAggiuntive &= "   on (Postazioni.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione"
				JoinAggiuntive &= "  and Postazioni.SIDPostazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDPostazione)"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				' The service group filter applies to the link table's column, not to Postazioni,
				' because that table is where the group identifier is stored.
				WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString() & "'"
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_gruppo_di_servizi & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' Adds the enterprise service level under the service group. The Tag must carry
			' SIDGruppoDiServizi and SIDServizioEnterprise as well as the organization.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniServizioEnterprise
				Dim SIDOrganizzazione As Guid
				Dim SIDGruppoDiServizi As Guid
				Dim SIDServizioEnterprise As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDGruppoDiServizi = CType(CurrNode.Tag.SIDGruppoDiServizi, Guid)
				SIDServizioEnterprise = CType(CurrNode.Tag.SIDServizioEnterprise, Guid)

				' True, like the service group branch. The technical role branch below passes
				' False.
				Storico = True
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
				JoinAggiuntive &= " inner join SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"
				JoinAggiuntive &= "   on (Postazioni.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione"
				JoinAggiuntive &= "  and Postazioni.SIDPostazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDPostazione)"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString() & "'"
				' Example: with group G and service S, a row must match the organization, G and S
				' in the link table to remain in the list.
				WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString() & "'"
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_servizio_enterprise & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' The deepest level of the service hierarchy. All four identifiers are read from the
			' Tag and all four appear in the where text.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniRuoloTecnico
				Dim SIDOrganizzazione As Guid
				Dim SIDGruppoDiServizi As Guid
				Dim SIDServizioEnterprise As Guid
				Dim SIDRuoloTecnico As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDGruppoDiServizi = CType(CurrNode.Tag.SIDGruppoDiServizi, Guid)
				SIDServizioEnterprise = CType(CurrNode.Tag.SIDServizioEnterprise, Guid)
				SIDRuoloTecnico = CType(CurrNode.Tag.SIDRuoloTecnico, Guid)

				' Storico is False here, even though this branch shares the link-table join with
				' the two branches above that pass True.
				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
				JoinAggiuntive &= " inner join SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"
				JoinAggiuntive &= "   on (Postazioni.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione"
				JoinAggiuntive &= "  and Postazioni.SIDPostazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDPostazione)"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString() & "'"
				WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString() & "'"
				' The technical role condition is the last one before the optional exit-room
				' exclusion, so it is ANDed with the organization, group and service filters.
				WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDRuoloTecnico = '" & SIDRuoloTecnico.ToString() & "'"
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_ruolo_tecnico & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' The three flag branches differ only in which Tag member and which Postazioni column
			' they use. Each pairs the organization filter with the two special postazioni
			' exclusions.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniFlag1
				Dim SIDOrganizzazione As Guid
				Dim SIDFlag1Postazione As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDFlag1Postazione = CType(CurrNode.Tag.SIDFlag1Postazione, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString() & "'"
				' Only rows whose SIDFlag1Postazione equals the identifier stored on the node
				' remain.
				WhereAggiuntive &= "   and Postazioni.SIDFlag1Postazione = '" & SIDFlag1Postazione.ToString() & "'"
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_flag1 & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' Same as the Flag1 branch, using SIDFlag2Postazione for both the Tag member and the
			' column.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniFlag2
				Dim SIDOrganizzazione As Guid
				Dim SIDFlag2Postazione As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDFlag2Postazione = CType(CurrNode.Tag.SIDFlag2Postazione, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDFlag2Postazione = '" & SIDFlag2Postazione.ToString() & "'"
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_flag2 & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' Same as the Flag1 branch, using SIDFlag3Postazione for both the Tag member and the
			' column.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniFlag3
				Dim SIDOrganizzazione As Guid
				Dim SIDFlag3Postazione As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDFlag3Postazione = CType(CurrNode.Tag.SIDFlag3Postazione, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDFlag3Postazione = '" & SIDFlag3Postazione.ToString() & "'"
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_flag3 & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' First cost center level: one SIDCentroCosto condition on top of the organization
			' filter and the two exclusions.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniCentroDiCosto1
				Dim SIDOrganizzazione As Guid
				Dim SIDCentroCosto As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDCentroCosto = CType(CurrNode.Tag.SIDCentroCosto, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString() & "'"
				' The cost center identifier comes from the Tag's SIDCentroCosto and is quoted
				' like every other Guid in the where text.
				WhereAggiuntive &= "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString() & "'"
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_centro_di_costo_di_primo_livello & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' Second level: the node must carry both the parent cost center and the sub cost
			' center.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniCentroDiCosto2
				Dim SIDOrganizzazione As Guid
				Dim SIDCentroCosto As Guid
				Dim SIDCentroSubCosto As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDCentroCosto = CType(CurrNode.Tag.SIDCentroCosto, Guid)
				SIDCentroSubCosto = CType(CurrNode.Tag.SIDCentroSubCosto, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString() & "'"
				' Both levels are tested, so a sub cost center is matched only under the parent
				' read from the same node.
				WhereAggiuntive &= "   and Postazioni.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString() & "'"
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_centro_di_costo_di_secondo_livello & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' Third level: three cost center identifiers, all read from the Tag, are ANDed
			' together.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniCentroDiCosto3
				Dim SIDOrganizzazione As Guid
				Dim SIDCentroCosto As Guid
				Dim SIDCentroSubCosto As Guid
				Dim SIDCentroSubSubCosto As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDCentroCosto = CType(CurrNode.Tag.SIDCentroCosto, Guid)
				SIDCentroSubCosto = CType(CurrNode.Tag.SIDCentroSubCosto, Guid)
				SIDCentroSubSubCosto = CType(CurrNode.Tag.SIDCentroSubSubCosto, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString() & "'"
				' Example: for levels A, B and C, a row must have SIDCentroCosto A,
				' SIDCentroSubCosto B and SIDCentroSubSubCosto C.
				WhereAggiuntive &= "   and Postazioni.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString() & "'"
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_centro_di_costo_di_terzo_livello & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' The supplier identifier is stored on the node as SIDFornitore, but it is compared
			' with the Postazioni column SIDFornitoreSupporto.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniFornitore
				Dim SIDOrganizzazione As Guid
				Dim SIDFornitore As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDFornitore = CType(CurrNode.Tag.SIDFornitore, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString() & "'"
				' This column name is the one the contract, priority and coverage branches below
				' also use for the supplier condition.
				WhereAggiuntive &= "   and Postazioni.SIDFornitoreSupporto = '" & SIDFornitore.ToString() & "'"
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_fornitore & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' The supplier, contract, priority and coverage branches form a chain. Each one starts
			' from the supplier filter and adds the contract, then its own level.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniContratto
				Dim SIDOrganizzazione As Guid
				Dim SIDFornitore As Guid
				Dim SIDContratto As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDFornitore = CType(CurrNode.Tag.SIDFornitore, Guid)
				SIDContratto = CType(CurrNode.Tag.SIDContratto, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDFornitoreSupporto = '" & SIDFornitore.ToString() & "'"
				' Contract is tested together with the supplier, so the Tag must hold both
				' identifiers for this node.
				WhereAggiuntive &= "   and Postazioni.SIDContratto = '" & SIDContratto.ToString() & "'"
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_contratto & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' Priority sits under a contract. Four identifiers are read from the Tag, ending with
			' the one named with an accented letter, used as it stands.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniPriorità
				Dim SIDOrganizzazione As Guid
				Dim SIDFornitore As Guid
				Dim SIDContratto As Guid
				Dim SIDPriorità As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDFornitore = CType(CurrNode.Tag.SIDFornitore, Guid)
				SIDContratto = CType(CurrNode.Tag.SIDContratto, Guid)
				SIDPriorità = CType(CurrNode.Tag.SIDPriorità, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDFornitoreSupporto = '" & SIDFornitore.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDContratto = '" & SIDContratto.ToString() & "'"
				' The column name includes the accented letter. The Postazioni table must expose
				' exactly that name, or the query fails when the handler runs it.
				WhereAggiuntive &= "   and Postazioni.SIDPriorità = '" & SIDPriorità.ToString() & "'"
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_tipo_di_priorità & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' Coverage is the sibling of priority under a contract: same three parent filters,
			' then SIDCopertura.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniCopertura
				Dim SIDOrganizzazione As Guid
				Dim SIDFornitore As Guid
				Dim SIDContratto As Guid
				Dim SIDCopertura As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDFornitore = CType(CurrNode.Tag.SIDFornitore, Guid)
				SIDContratto = CType(CurrNode.Tag.SIDContratto, Guid)
				SIDCopertura = CType(CurrNode.Tag.SIDCopertura, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDFornitoreSupporto = '" & SIDFornitore.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDContratto = '" & SIDContratto.ToString() & "'"
				' Coverage replaces the priority condition. It does not add to it: each branch
				' filters on only one of the two.
				WhereAggiuntive &= "   and Postazioni.SIDCopertura = '" & SIDCopertura.ToString() & "'"
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_tipo_di_copertura & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' The support group type and support group branches form another three-level chain
			' built from Tag identifiers.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniTipoDiGruppoDiSupporto_1
				Dim SIDOrganizzazione As Guid
				Dim SIDTipoGruppoSupporto1 As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDTipoGruppoSupporto1 = CType(CurrNode.Tag.SIDTipoGruppoSupporto1, Guid)

				' VB identifiers are not case-sensitive. The lowercase storico here is the same
				' local variable as Storico, so the value reaches the event unchanged.
				storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_primo_livello & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' Second level of the support group chain: adds SIDTipoGruppoSupporto2 under the
			' first-level type.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniGruppoDiSupporto_2
				Dim SIDOrganizzazione As Guid
				Dim SIDTipoGruppoSupporto1 As Guid
				Dim SIDTipoGruppoSupporto2 As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDTipoGruppoSupporto1 = CType(CurrNode.Tag.SIDTipoGruppoSupporto1, Guid)
				SIDTipoGruppoSupporto2 = CType(CurrNode.Tag.SIDTipoGruppoSupporto2, Guid)

				storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
				' Both type levels are matched, so a second-level type is accepted only under its
				' first-level parent from the same node.
				WhereAggiuntive &= "   and Postazioni.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "'"
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' Third level: the concrete support group, read as SIDGruppoSupporto, under both type
			' levels.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniGruppoDiSupporto_3
				Dim SIDOrganizzazione As Guid
				Dim SIDTipoGruppoSupporto1 As Guid
				Dim SIDTipoGruppoSupporto2 As Guid
				Dim SIDGruppoSupporto As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDTipoGruppoSupporto1 = CType(CurrNode.Tag.SIDTipoGruppoSupporto1, Guid)
				SIDTipoGruppoSupporto2 = CType(CurrNode.Tag.SIDTipoGruppoSupporto2, Guid)
				SIDGruppoSupporto = CType(CurrNode.Tag.SIDGruppoSupporto, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "'"
				' This is the last of the three chain filters. The optional exit-room condition
				' may still follow it.
				WhereAggiuntive &= "   and Postazioni.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString() & "'"
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_gruppo_di_supporto & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' Filters by postazione type under the organization. The Tag must carry
			' SIDTipoPostazione as a Guid.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniTipoPostazione
				Dim SIDOrganizzazione As Guid
				Dim SIDTipoPostazione As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				SIDTipoPostazione = CType(CurrNode.Tag.SIDTipoPostazione, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString() & "'"
				' Matches the Postazioni.SIDTipoPostazione column, then the usual prompt may add
				' the exit-room exclusion.
				WhereAggiuntive &= "   and Postazioni.SIDTipoPostazione = '" & SIDTipoPostazione.ToString() & "'"
				If MsgBox(My.Resources.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
					WhereAggiuntive &= " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString() & "'"
				End If
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_per_tipo_di_postazione & " " & CurrNode.Text
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' An empty Case: selecting this node type builds nothing and raises no event.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniConTitolazioni

			' Lists the postazioni in the GUID_ROOM_INGRESSO room of the node's organization. No
			' prompt is shown and the two special postazioni are not excluded.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniNellaPosizioneDiIngresso
				Dim SIDOrganizzazione As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				' An equality test on the room, where other branches use an inequality to exclude
				' the exit room.
				WhereAggiuntive &= "   and Postazioni.SIDRoom = '" & GUID_ROOM_INGRESSO.ToString() & "'"
				' A fixed title, with no node text appended.
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_contenute_nella_posizione_di_ingresso
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' Lists the postazioni in the exit room itself. No prompt is shown here, since the
			' list is already limited to that room.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniNellaPosizioneDiUscita
				Dim SIDOrganizzazione As Guid

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				' An equality on GUID_ROOM_USCITA. This is the same room the prompt in other
				' branches can filter out.
				WhereAggiuntive &= "   and Postazioni.SIDRoom = '" & GUID_ROOM_USCITA.ToString() & "'"
				' Both special postazioni are removed even though the list is limited to the exit
				' room. The order of these two conditions is reversed from the other branches, but
				' ANDed terms give the same result.
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_contenute_nella_posizione_di_uscita
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

			' The exit-room list, further narrowed by the year of each postazione's last move as
			' returned by the database function dbo.FNWorkstationLastMove.
			Case StoredProcedures.TipoNodoAlberoStruttura.NodoPostazioniNellaPosizioneDiUscitaPerAnno
				Dim SIDOrganizzazione As Guid
				Dim AnnoScaricamento As Short

				SIDOrganizzazione = CType(CurrNode.Tag.SIDOrganizzazione, Guid)
				' CShort converts the late-bound year from the Tag. A value outside the Short
				' range, or one that cannot be read as a number, throws here, before any query
				' text is built.
				AnnoScaricamento = CShort(CurrNode.Tag.AnnoScaricamento)

				Storico = False
				JoinAggiuntive = " inner join Organizzazioni"
				JoinAggiuntive &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

				WhereAggiuntive = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDRoom = '" & GUID_ROOM_USCITA.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString() & "'"
				WhereAggiuntive &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
				' The year is appended with & as its decimal text, with no quotes, so the
				' comparison is numeric. Example: AnnoScaricamento 5 ends the clause with "= 5".
				WhereAggiuntive &= "   and year(dbo.FNWorkstationLastMove(Postazioni.SIDOrganizzazione, Postazioni.SIDPostazione)) = " & AnnoScaricamento
				' The title appends the year, not the node's text, so two year nodes under
				' different parents can get the same title.
				TitoloAggiuntive = My.Resources.Resources.Elenco_postazioni_contenute_nella_posizione_di_uscita_per_l_anno & " " & AnnoScaricamento
				' Storico was already False above, so the event receives False for this branch.
				Storico = False
				RaiseEvent RichiestaQueryPostazioni350(CurrVersion, SSDatabase, SDatabase, ConnectionTimeOut_internal, Storico, ElencoCampiAggiuntivi, JoinAggiuntive, WhereAggiuntive, TitoloAggiuntive)

		End Select
	End Sub

#End Region

End Class

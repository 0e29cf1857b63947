' Turns the node selected in the structure tree into SQL fragments for a list of the Windows
' services recorded on hardware, and hands them out through the RichiestaQueryElencoServizi350
' event without running any SQL. EnumeraComponentiServizi350 reads the node type, server, database
' and keys from the node's Tag. It may show a search dialog or a yes/no question about retired
' items, and then builds two fragment sets: FROM, JOIN and WHERE for the service list, and a
' second set for the organization lookup. Location nodes walk from their own table down through
' Postazioni and Hardware to HardwareServizi, service-group nodes pack a two-level derived table
' into the FROM fragment, and hardware-type, supplier, cost-centre and flag nodes filter Hardware
' columns directly. Whoever handles the event receives every string in one call, together with the
' query type, the title and the flags.
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms
Imports LanleRix.ModuliStampa
Imports LanleRix.DBM
Imports LanleRixCon.MetodiRemoti
Imports DormeNix.RemoteMethods
Imports BrariDex.MetodiRemoti
Imports LanleRix.StoredProcedures.ProceduraDB
Imports LanleRix.Registry
Imports LanleRix.Crittografia
Imports System.Data.SqlClient
Imports System.Xml.Serialization

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "  Query Elenco Hardware Software oppure elenco Servizi 3.5"

    ''' <summary>
    ''' Builds, for the selected tree node, the FROM, JOIN and WHERE fragments of the
    ''' Windows-service list and of the organization lookup, then raises
    ''' RichiestaQueryElencoServizi350 with them. No SQL is run here. SwCercaStringaAggiuntiva True
    ''' opens FormCercaElementi to get a search text. When it is False, organization, service-group,
    ''' hardware-type, supplier, cost-centre and flag nodes ask instead whether retired items are
    ''' included, and location and hardware nodes ask nothing.
    ''' </summary>
    Private Sub EnumeraComponentiServizi350(ByVal SwCercaStringaAggiuntiva As Boolean)
        Dim NomeServer As String
        Dim NomeDataBase As String
        ' TipoQuery starts at 0, and every branch that raises the event first sets it to
        ' QueryStandard or QueryServiziEnterprise, so the 0 never reaches a handler. Branches that
        ' exit early or match no case leave it unused.
        Dim TipoQuery As StoredProcedures.TipoQueryHardwareSoftwareServizi = 0
        ' The initial 0 is replaced from the Tag before the Select reads TipoNodo, so it never
        ' picks a branch.
        Dim TipoNodo As StoredProcedures.TipoNodoAlberoStruttura = 0
        Dim NodoAlbero As New TreeNode
        Dim SwEscludiPostazioneDiScarico As Boolean = False
        ' The three list fragments start as empty strings. Each branch that raises the event
        ' assigns all three, so a handler never receives Nothing for them, and no fragment carries
        ' text from another node type.
        Dim QueryFrom As String = ""
        Dim QueryJoin As String = ""
        Dim QueryWhere As String = ""
        ' WhereCercaPostazioneDiScarico has no initial value. It is assigned only in the branches
        ' that offer the retired choice, and the location and hardware branches never read it.
        ' When assigned, it is either an empty string or a single ' and' condition on
        ' Hardware.SIDPostazione, ready to be appended to a WHERE.
        Dim WhereCercaPostazioneDiScarico As String
        ' The organization fragments form a second, separate set that each acting branch fills in
        ' full. Their starting table need not match the list's: for an area node the list starts
        ' from Aree while the lookup starts from Hardware.
        Dim QueryFromOrganizzazioni As String = ""
        Dim QueryJoinOrganizzazioni As String = ""
        Dim QueryWhereOrganizzazioni As String = ""
        ' Titolo is set in each acting branch to a localized caption from the resources, followed
        ' by a single space and the text shown on the selected node.
        Dim Titolo As String = ""
        Dim SwCentratoSuIDBase As Boolean = False
        ' SwCercaTesto is handed to the search dialog, may be changed by it, and is always sent
        ' with the event. Its meaning depends on the branch, as the comments below explain, so its
        ' value has to be read together with the node type.
        Dim SwCercaTesto As Boolean = False
        Dim SwProsegui As Boolean = True
        ' StringaRicerca stays empty unless the search dialog fills it, so a branch that shows no
        ' dialog never gets a text filter.
        Dim StringaRicerca As String = ""
        ' DoEvents lets pending window messages be processed before the selection is read and any
        ' dialog opens. Other UI handlers can also run during this call.
        Application.DoEvents()
        ' A node must be selected. If SelectedNode is Nothing, reading its Tag below raises
        ' NullReferenceException.
        NodoAlbero = Albero.SelectedNode
        ' Tag is read late-bound, so each branch relies on the node's Tag object exposing the
        ' members it reads. A missing member fails only at run time with MissingMemberException,
        ' and a value of another type fails in CType with InvalidCastException.
        TipoNodo = CType(NodoAlbero.Tag.TipoNodo, StoredProcedures.TipoNodoAlberoStruttura)
        NomeServer = CStr(NodoAlbero.Tag.NomeServer)
        ' Server and database are taken from the node's Tag, not from a shared setting, and are
        ' passed unchanged to the event.
        NomeDataBase = CStr(NodoAlbero.Tag.NomeDataBase)
        ' Only the node types listed below do anything. Any other type leaves the Select without a
        ' dialog, a query or an event, because there is no Case Else.
        Select Case TipoNodo
            ' Organization node: only SIDOrganizzazione is read from the Tag, so this is the
            ' broadest list. It covers every service of every hardware item in the organization
            ' that passes the optional text and retired conditions.
            Case StoredProcedures.TipoNodoAlberoStruttura.Organizzazione
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                If SwCercaStringaAggiuntiva = True Then
                    ' StringaRicerca is still the empty string when it is handed to the dialog,
                    ' because nothing assigns it earlier in the method. Whatever text the dialog
                    ' leaves in it drives the LIKE conditions below.
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = True
                    ' In the branches that offer the retired choice, SwCercaTesto is set to True
                    ' before the dialog; in the location branches it is set to False. The dialog
                    ' receives this value together with StringaRicerca. The value SwCercaTesto
                    ' holds after the call is what the exclusion test below reads.
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                Else
                    ' Without a text search, the user is asked whether retired items should be
                    ' listed. No sets SwCercaTesto to False, which later excludes hardware on the
                    ' retired workstation; Yes sets it to True. In these branches SwCercaTesto
                    ' carries the include-retired choice, not whether text was searched.
                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaTesto = False
                    Else
                        SwCercaTesto = True
                    End If
                End If
                ' A False result from the search dialog ends the method here, before any fragment
                ' is built and without raising the event. When no dialog is shown, SwProsegui
                ' keeps its initial True and the method carries on.
                If SwProsegui = False Then Exit Sub
                If SwCercaTesto = False Then
                    ' Hardware whose SIDPostazione equals GUID_POSTAZIONE_SCARICO_250 is what this
                    ' list treats as retired. SwCercaTesto False adds a condition that drops that
                    ' hardware. SwCercaTesto True leaves the clause empty, so retired hardware
                    ' stays in the list.
                    WhereCercaPostazioneDiScarico = " and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                Else
                    WhereCercaPostazioneDiScarico = ""
                End If
                ' QueryStandard goes with the three-part shape built next: QueryFrom names one
                ' table, QueryJoin adds the joins and QueryWhere carries every condition.
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                ' SwEscludiPostazioneDiScarico is False in every branch. Exclusion of retired
                ' hardware travels only as SQL text in the WHERE fragments.
                SwEscludiPostazioneDiScarico = False
                ' The organization branch starts from HardwareServizi. The join to Hardware is
                ' still needed because the retired test reads Hardware.SIDPostazione.
                QueryFrom = " from HardwareServizi"
                ' This join does not pass through Postazioni. The organization list is therefore
                ' not limited to hardware whose workstation has a Postazioni row, unlike the
                ' location branches below.
                QueryJoin = " inner join Hardware"
                ' Joining on SIDOrganizzazione as well as the item SID keeps every service row
                ' paired with hardware of the same organization. The same two-column pattern is
                ' used on every join in this method.
                QueryJoin = QueryJoin & "   on HardwareServizi.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and HardwareServizi.SIDHardware = Hardware.SIDHardware"
                ' The organization filter sits on HardwareServizi. Because the join equates the
                ' two SIDOrganizzazione columns, Hardware rows are limited the same way. The Guid
                ' is written between single quotes in its standard 36-character hyphenated text
                ' form.
                QueryWhere = " where HardwareServizi.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Empty or whitespace-only search text adds no condition, because Trim leaves an
                ' empty string. The list then holds every service under the node.
                If Trim(StringaRicerca) <> "" Then
                    ' The three LIKE tests are wrapped in one pair of parentheses so the OR stays
                    ' inside them. Without the parentheses AND binds tighter, and a match on
                    ' DisplayName or StartName would bypass the organization condition above. Both
                    ' sides are trimmed and upper-cased, so the match ignores case whatever the
                    ' column collation. Single quotes are doubled to stay inside the literal: a
                    ' search of " my'svc " becomes like '%MY''SVC%'.
                    QueryWhere = QueryWhere & "   and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    ' For a search text of '  spool ', each of the three terms compares against
                    ' '%SPOOL%', so a ServiceName of 'Spooler' matches once upper-cased. Only
                    ' single quotes are altered in the text. A '%' or '_' typed by the user keeps
                    ' its LIKE meaning, so a search of 'a_b' also matches 'AXB'.
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                ' Worked trace: with a No answer and search text 'svc', QueryWhere becomes the
                ' organization condition, then the parenthesized group of three LIKE '%SVC%'
                ' tests, then ' and Hardware.SIDPostazione <> ' with the retired workstation's
                ' Guid in quotes. With a Yes answer, or a dialog that leaves SwCercaTesto True,
                ' the final clause is absent, and QueryWhere ends at the closing parenthesis or at
                ' the organization condition.
                QueryWhere = QueryWhere & WhereCercaPostazioneDiScarico
                ' The organization lookup here starts from Hardware and joins only Organizzazioni.
                ' HardwareServizi is not joined, so the lookup also covers hardware with no
                ' recorded services, which the list itself cannot show.
                QueryFromOrganizzazioni = " from Hardware"
                QueryJoinOrganizzazioni = " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The organization fragments start with ' and', not ' where', so they can only be
                ' appended after an existing WHERE condition. No branch builds them as a
                ' standalone clause.
                QueryWhereOrganizzazioni = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The retired clause is added here as well, so the organization fragment covers
                ' the same hardware set as the service list for this node.
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & WhereCercaPostazioneDiScarico
                ' The title is the caption, one space and the node text. For a node shown as 'Head
                ' office', the handler receives the caption followed by ' Head office'. Every
                ' acting branch below builds its title in this same form with its own caption.
                Titolo = My.Resources.Resources.Elenco_servizi_per_organizzazione & " " & _
                  NodoAlbero.Text
                SwCentratoSuIDBase = False
                ' RaiseEvent returns after all attached handlers have run. With no handler
                ' attached, nothing happens and no error is reported. Both fragment sets, the
                ' title and SwCercaTesto travel together in this single call.
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            ' Area node: SIDOrganizzazione and SIDArea are read from the Tag before any dialog
            ' opens, so a Tag that lacks either member fails before the user is asked anything.
            ' Every branch below likewise reads all of its keys first.
            Case StoredProcedures.TipoNodoAlberoStruttura.Area
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDArea As Guid = CType(NodoAlbero.Tag.SIDArea, Guid)
                ' When SwCercaStringaAggiuntiva is False, this branch shows neither a dialog nor
                ' the retired question, and SwCercaTesto keeps its initial False for the event.
                ' The same holds for every location branch down to the workstation.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    ' In the location branches, from area down to workstation, SwCercaTesto starts
                    ' False and no retired question is asked. Only the search dialog can change
                    ' it, and no retired-workstation clause is built for these node types.
                    SwCercaTesto = False
                    ' Whatever SwCercaTesto holds after the dialog goes out with the event, but in
                    ' this branch it builds no SQL condition.
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                End If
                If SwProsegui = False Then Exit Sub
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                SwEscludiPostazioneDiScarico = False
                ' Location lists start from the location table and walk down through Postazioni
                ' and Hardware to HardwareServizi. Because all joins are inner joins, a location
                ' with no workstations, no hardware or no recorded services gives no rows.
                QueryFrom = " from Aree"
                ' Each join is wrapped in parentheses and pairs SIDOrganizzazione with the key of
                ' the next level down: Aree to Postazioni by area, Postazioni to Hardware by
                ' workstation, and Hardware to HardwareServizi by hardware item. The result reads
                ' ' from Aree inner join Postazioni on (...) inner join Hardware on (...) inner
                ' join HardwareServizi on (...)'.
                QueryJoin = " inner join Postazioni"
                QueryJoin = QueryJoin & "   on (Aree.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Aree.SIDArea = Postazioni.SIDArea)"
                QueryJoin = QueryJoin & " inner join Hardware"
                QueryJoin = QueryJoin & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                QueryJoin = QueryJoin & " inner join HardwareServizi"
                QueryJoin = QueryJoin & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                ' The WHERE repeats every key of the node's path, not only its own SID, matching
                ' how the join pairs the location table with Postazioni.
                QueryWhere = " where Aree.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The organization key sits beside the area key here, as in the join, so an area
                ' is always matched within the organization taken from the Tag.
                QueryWhere = QueryWhere & "   and Aree.SIDArea = '" & SIDArea.ToString & "'"
                ' No retired clause follows in this branch, so QueryWhere ends either with the
                ' area condition or with the closing parenthesis of the text filter. Hardware on
                ' the retired workstation is not filtered out by any condition here.
                If Trim(StringaRicerca) <> "" Then
                    QueryWhere = QueryWhere & "   and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                QueryFromOrganizzazioni = " from Hardware"
                QueryJoinOrganizzazioni = " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' These conditions name Postazioni columns, which are available only because
                ' QueryJoinOrganizzazioni gains an inner join to Postazioni just below. The WHERE
                ' is assembled before that JOIN only as strings, so the two pieces must be kept or
                ' removed together.
                QueryWhereOrganizzazioni = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                ' The lookup reaches the area through Postazioni.SIDArea without joining Aree. It
                ' does not join HardwareServizi either, so it covers hardware in the area whether
                ' or not services are recorded for it.
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & " inner join Postazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                Titolo = My.Resources.Resources.Elenco_servizi_per_area & " " & _
                  NodoAlbero.Text
                SwCentratoSuIDBase = False
                ' The event is the last statement of each acting branch, so nothing in this method
                ' reads the fragments after the handlers return. Whatever the handlers do with
                ' them happens inside this call, on the same thread that ran the method.
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            Case StoredProcedures.TipoNodoAlberoStruttura.Sito
                ' Site node: three keys, organization, area and site, are read from the Tag before
                ' the dialog, and all three must be present.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDArea As Guid = CType(NodoAlbero.Tag.SIDArea, Guid)
                Dim SIDSito As Guid = CType(NodoAlbero.Tag.SIDSito, Guid)
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = False
                    ' As in the area branch, the dialog's result for SwCercaTesto is passed on but
                    ' adds no SQL here.
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                End If
                If SwProsegui = False Then Exit Sub
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                SwEscludiPostazioneDiScarico = False
                ' A site is identified by organization, area and site together. All three come
                ' from the Tag and appear in both the join and the WHERE.
                QueryFrom = " from Siti"
                ' The site join compares three columns, one more than the area join. A workstation
                ' is counted only when its area also agrees with the site's row, not just its site
                ' key.
                QueryJoin = " inner join Postazioni"
                QueryJoin = QueryJoin & "   on (Siti.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Siti.SIDArea = Postazioni.SIDArea"
                QueryJoin = QueryJoin & "   and Siti.SIDSito = Postazioni.SIDSito)"
                QueryJoin = QueryJoin & " inner join Hardware"
                QueryJoin = QueryJoin & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                QueryJoin = QueryJoin & " inner join HardwareServizi"
                QueryJoin = QueryJoin & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                ' The WHERE repeats the join keys on Siti, so only the site row matching
                ' organization, area and site starts the chain. Any text filter follows the last
                ' of these conditions.
                QueryWhere = " where Siti.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhere = QueryWhere & "   and Siti.SIDArea = '" & SIDArea.ToString & "'"
                QueryWhere = QueryWhere & "   and Siti.SIDSito = '" & SIDSito.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    QueryWhere = QueryWhere & "   and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                QueryFromOrganizzazioni = " from Hardware"
                QueryJoinOrganizzazioni = " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The lookup filters Postazioni on the same three keys. Siti is not joined, and
                ' neither is HardwareServizi, so the lookup can include hardware with no services.
                QueryWhereOrganizzazioni = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & " inner join Postazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                Titolo = My.Resources.Resources.Elenco_servizi_per_sito & " " & _
                  NodoAlbero.Text
                SwCentratoSuIDBase = False
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            Case StoredProcedures.TipoNodoAlberoStruttura.Building
                ' Building node: four keys are read from the Tag, organization, area, site and
                ' building, in order of depth.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDArea As Guid = CType(NodoAlbero.Tag.SIDArea, Guid)
                Dim SIDSito As Guid = CType(NodoAlbero.Tag.SIDSito, Guid)
                Dim SIDBuilding As Guid = CType(NodoAlbero.Tag.SIDBuilding, Guid)
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = False
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                End If
                If SwProsegui = False Then Exit Sub
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                SwEscludiPostazioneDiScarico = False
                ' A building needs four keys, from organization down to building, in the join to
                ' Postazioni as well as in the filter.
                QueryFrom = " from Buildings"
                QueryJoin = " inner join Postazioni"
                QueryJoin = QueryJoin & "   on (Buildings.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Buildings.SIDArea = Postazioni.SIDArea"
                QueryJoin = QueryJoin & "   and Buildings.SIDSito = Postazioni.SIDSito"
                ' With four columns compared, a workstation counts only if its area and site also
                ' agree with the building's row, not just its building key.
                QueryJoin = QueryJoin & "   and Buildings.SIDBuilding = Postazioni.SIDBuilding)"
                QueryJoin = QueryJoin & " inner join Hardware"
                QueryJoin = QueryJoin & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                QueryJoin = QueryJoin & " inner join HardwareServizi"
                QueryJoin = QueryJoin & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                ' The WHERE fixes the starting Buildings row by its keys, the same set the join
                ' uses, and any text filter is appended after the last of them.
                QueryWhere = " where Buildings.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhere = QueryWhere & "   and Buildings.SIDArea = '" & SIDArea.ToString & "'"
                QueryWhere = QueryWhere & "   and Buildings.SIDSito = '" & SIDSito.ToString & "'"
                QueryWhere = QueryWhere & "   and Buildings.SIDSito = '" & SIDSito.ToString & "'"
                QueryWhere = QueryWhere & "   and Buildings.SIDBuilding = '" & SIDBuilding.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    QueryWhere = QueryWhere & "   and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                QueryFromOrganizzazioni = " from Hardware"
                QueryJoinOrganizzazioni = " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The building lookup applies the four building-level conditions to Postazioni,
                ' which enters through the join appended after these lines.
                QueryWhereOrganizzazioni = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & " inner join Postazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                Titolo = My.Resources.Resources.Elenco_servizi_per_building & " " & _
                  NodoAlbero.Text
                SwCentratoSuIDBase = False
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            Case StoredProcedures.TipoNodoAlberoStruttura.Piano
                ' Floor node: five keys come from the Tag, adding SIDPiano to the building keys.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDArea As Guid = CType(NodoAlbero.Tag.SIDArea, Guid)
                Dim SIDSito As Guid = CType(NodoAlbero.Tag.SIDSito, Guid)
                Dim SIDBuilding As Guid = CType(NodoAlbero.Tag.SIDBuilding, Guid)
                Dim SIDPiano As Guid = CType(NodoAlbero.Tag.SIDPiano, Guid)
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = False
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                End If
                If SwProsegui = False Then Exit Sub
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                SwEscludiPostazioneDiScarico = False
                ' A floor adds SIDPiano to the building keys. Postazioni must match all five for a
                ' workstation to count.
                QueryFrom = " from Piani"
                QueryJoin = " inner join Postazioni"
                QueryJoin = QueryJoin & "   on (Piani.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Piani.SIDArea = Postazioni.SIDArea"
                QueryJoin = QueryJoin & "   and Piani.SIDSito = Postazioni.SIDSito"
                QueryJoin = QueryJoin & "   and Piani.SIDBuilding = Postazioni.SIDBuilding"
                ' The floor key is the last join column. A workstation with the right floor SID
                ' but a different building gives no row.
                QueryJoin = QueryJoin & "   and Piani.SIDPiano = Postazioni.SIDPiano)"
                QueryJoin = QueryJoin & " inner join Hardware"
                QueryJoin = QueryJoin & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                QueryJoin = QueryJoin & " inner join HardwareServizi"
                QueryJoin = QueryJoin & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                ' The WHERE pins Piani by its keys before the optional text filter. No retired
                ' clause follows, so QueryWhere ends at the floor condition or at the text group.
                QueryWhere = " where Piani.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhere = QueryWhere & "   and Piani.SIDArea = '" & SIDArea.ToString & "'"
                QueryWhere = QueryWhere & "   and Piani.SIDSito = '" & SIDSito.ToString & "'"
                QueryWhere = QueryWhere & "   and Piani.SIDSito = '" & SIDSito.ToString & "'"
                QueryWhere = QueryWhere & "   and Piani.SIDBuilding = '" & SIDBuilding.ToString & "'"
                QueryWhere = QueryWhere & "   and Piani.SIDPiano = '" & SIDPiano.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    QueryWhere = QueryWhere & "   and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                QueryFromOrganizzazioni = " from Hardware"
                QueryJoinOrganizzazioni = " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The floor lookup applies five Postazioni conditions, one for each key read from
                ' the Tag.
                QueryWhereOrganizzazioni = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & " inner join Postazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                Titolo = My.Resources.Resources.Elenco_servizi_per_piano & " " & _
                  NodoAlbero.Text
                SwCentratoSuIDBase = False
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            Case StoredProcedures.TipoNodoAlberoStruttura.Room
                ' Room node: six keys come from the Tag, from organization down to room.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDArea As Guid = CType(NodoAlbero.Tag.SIDArea, Guid)
                Dim SIDSito As Guid = CType(NodoAlbero.Tag.SIDSito, Guid)
                Dim SIDBuilding As Guid = CType(NodoAlbero.Tag.SIDBuilding, Guid)
                Dim SIDPiano As Guid = CType(NodoAlbero.Tag.SIDPiano, Guid)
                Dim SIDRoom As Guid = CType(NodoAlbero.Tag.SIDRoom, Guid)
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = False
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                End If
                If SwProsegui = False Then Exit Sub
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                SwEscludiPostazioneDiScarico = False
                ' A room adds SIDRoom as the sixth key, and the join to Postazioni compares all
                ' six.
                QueryFrom = " from Rooms"
                QueryJoin = " inner join Postazioni"
                QueryJoin = QueryJoin & "   on (Rooms.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Rooms.SIDArea = Postazioni.SIDArea"
                QueryJoin = QueryJoin & "   and Rooms.SIDSito = Postazioni.SIDSito"
                QueryJoin = QueryJoin & "   and Rooms.SIDBuilding = Postazioni.SIDBuilding"
                QueryJoin = QueryJoin & "   and Rooms.SIDPiano = Postazioni.SIDPiano"
                ' The room key closes the six-column join. All six Postazioni columns must match
                ' the room row for its hardware to be reached.
                QueryJoin = QueryJoin & "   and Rooms.SIDRoom = Postazioni.SIDRoom)"
                QueryJoin = QueryJoin & " inner join Hardware"
                QueryJoin = QueryJoin & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                QueryJoin = QueryJoin & " inner join HardwareServizi"
                QueryJoin = QueryJoin & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                ' The WHERE pins Rooms by its keys before the optional text filter, mirroring the
                ' six-column join above.
                QueryWhere = " where Rooms.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhere = QueryWhere & "   and Rooms.SIDArea = '" & SIDArea.ToString & "'"
                QueryWhere = QueryWhere & "   and Rooms.SIDSito = '" & SIDSito.ToString & "'"
                QueryWhere = QueryWhere & "   and Rooms.SIDSito = '" & SIDSito.ToString & "'"
                QueryWhere = QueryWhere & "   and Rooms.SIDBuilding = '" & SIDBuilding.ToString & "'"
                QueryWhere = QueryWhere & "   and Rooms.SIDPiano = '" & SIDPiano.ToString & "'"
                QueryWhere = QueryWhere & "   and Rooms.SIDRoom = '" & SIDRoom.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    QueryWhere = QueryWhere & "   and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                QueryFromOrganizzazioni = " from Hardware"
                QueryJoinOrganizzazioni = " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The room lookup filters Postazioni on all six keys, so it reaches the hardware
                ' whose workstation row carries every one of them.
                QueryWhereOrganizzazioni = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & " inner join Postazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                Titolo = My.Resources.Resources.Elenco_servizi_per_room & " " & _
                  NodoAlbero.Text
                SwCentratoSuIDBase = False
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            Case StoredProcedures.TipoNodoAlberoStruttura.Postazione
                ' Workstation node: seven keys come from the Tag, every location level plus
                ' SIDPostazione.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDArea As Guid = CType(NodoAlbero.Tag.SIDArea, Guid)
                Dim SIDSito As Guid = CType(NodoAlbero.Tag.SIDSito, Guid)
                Dim SIDBuilding As Guid = CType(NodoAlbero.Tag.SIDBuilding, Guid)
                Dim SIDPiano As Guid = CType(NodoAlbero.Tag.SIDPiano, Guid)
                Dim SIDRoom As Guid = CType(NodoAlbero.Tag.SIDRoom, Guid)
                Dim SIDPostazione As Guid = CType(NodoAlbero.Tag.SIDPostazione, Guid)
                ' The dialog is the only prompt in this branch. The retired choice is never asked
                ' for a single workstation.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = False
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                End If
                If SwProsegui = False Then Exit Sub
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                SwEscludiPostazioneDiScarico = False
                ' For a workstation node the chain starts at Postazioni itself, so no location
                ' table is joined. The WHERE lists every key from organization down to the
                ' workstation.
                QueryFrom = " from Postazioni"
                QueryJoin = " inner join Hardware"
                QueryJoin = QueryJoin & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                QueryJoin = QueryJoin & " inner join HardwareServizi"
                QueryJoin = QueryJoin & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                ' Because the WHERE requires every location key as well as SIDPostazione, a
                ' workstation row whose stored area, site, building, floor or room differs from
                ' the values in the Tag gives no rows, even if SIDPostazione itself matches.
                QueryWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhere = QueryWhere & "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                QueryWhere = QueryWhere & "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                QueryWhere = QueryWhere & "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                QueryWhere = QueryWhere & "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                QueryWhere = QueryWhere & "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                QueryWhere = QueryWhere & "   and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                QueryWhere = QueryWhere & "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    QueryWhere = QueryWhere & "   and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                QueryFromOrganizzazioni = " from Hardware"
                QueryJoinOrganizzazioni = " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The workstation lookup uses the same seven keys on Postazioni, which is joined
                ' through Hardware.SIDPostazione just below.
                QueryWhereOrganizzazioni = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & " inner join Postazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                Titolo = My.Resources.Resources.Elenco_servizi_per_postazione & " " & _
                  NodoAlbero.Text
                SwCentratoSuIDBase = False
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            ' The hardware node shows no retired question. Only SwCercaStringaAggiuntiva decides
            ' whether the search dialog appears.
            Case StoredProcedures.TipoNodoAlberoStruttura.Hardware
                ' Hardware node: the Tag must expose SIDPostazione as well as the organization and
                ' hardware keys, even though only the organization and hardware keys reach the
                ' SQL.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDPostazione As Guid = CType(NodoAlbero.Tag.SIDPostazione, Guid)
                Dim SIDHardware As Guid = CType(NodoAlbero.Tag.SIDHardware, Guid)
                ' With SwCercaStringaAggiuntiva False no dialog appears, and SwCercaTesto is set
                ' below from the workstation test alone.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = False
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                End If
                If SwProsegui = False Then Exit Sub
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                SwEscludiPostazioneDiScarico = False
                ' For a hardware node, SwCercaTesto is overwritten whatever the dialog left in it.
                ' It becomes True when the hardware sits on the retired workstation and False
                ' otherwise. No retired clause is built for this node type, since the query is
                ' already limited to one machine.
                If SIDPostazione.ToString = FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString Then
                    SwCercaTesto = True
                Else
                    SwCercaTesto = False
                End If
                ' The list starts from Hardware and joins only HardwareServizi, so the machine's
                ' services are found whatever workstation it sits on, including the retired one.
                QueryFrom = " from Hardware"
                QueryJoin = " inner join HardwareServizi"
                QueryJoin = QueryJoin & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                ' The service list for one machine is selected by organization and SIDHardware
                ' only. SIDPostazione is read only for the retired test above.
                QueryWhere = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhere = QueryWhere & "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    QueryWhere = QueryWhere & "   and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                ' The lookup for one machine filters Hardware on the organization and hardware
                ' SIDs and needs no Postazioni join.
                QueryFromOrganizzazioni = " from Hardware"
                QueryJoinOrganizzazioni = " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                QueryWhereOrganizzazioni = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"
                Titolo = My.Resources.Resources.Elenco_servizi_per_sistema & " " & _
                  NodoAlbero.Text
                ' SwCentratoSuIDBase is True only for the single-hardware node; every other branch
                ' passes False.
                SwCentratoSuIDBase = True
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            Case StoredProcedures.TipoNodoAlberoStruttura.SEGruppoDiServizi
                ' Service-group node: the organization and group keys come from the Tag. The group
                ' is matched on the link table, not on Hardware.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDGruppoDiServizi As Guid = CType(NodoAlbero.Tag.SIDGruppoDiServizi, Guid)
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    ' SwCercaTesto goes into the dialog as True. If the dialog returns it
                    ' unchanged, retired hardware stays in the list; if it returns False, the
                    ' retired clause is added.
                    SwCercaTesto = True
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                Else
                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaTesto = False
                    Else
                        SwCercaTesto = True
                    End If
                End If
                ' A False result from the dialog ends the method before any derived-table text is
                ' built. The yes/no path never changes SwProsegui, so that path always continues.
                If SwProsegui = False Then Exit Sub
                ' The clause chosen here is used twice: inside the innermost WHERE of the derived
                ' table and at the end of the lookup WHERE. Both sets therefore agree on whether
                ' retired hardware counts.
                If SwCercaTesto = False Then
                    WhereCercaPostazioneDiScarico = " and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                Else
                    WhereCercaPostazioneDiScarico = ""
                End If
                ' Service-group node types pass HardwareServiziDistinti together with a QueryFrom
                ' that already carries its own WHERE. All other node types pass HardwareServizi
                ' with separate FROM, JOIN and WHERE pieces. Keep the query type and the shape of
                ' the fragments in step when changing either.
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                SwEscludiPostazioneDiScarico = False
                ' For service-group nodes the whole selection is packed into QueryFrom as a
                ' two-level derived table. SIDHardware is in the DISTINCT list, so the same
                ' service on two machines still gives two rows. Only repeats for one machine
                ' collapse, such as when a machine appears in several rows of the link table for
                ' the same group.
                QueryFrom = "  from (select distinct ServiceName, DisplayName, StartMode, StartName, SIDHardware"
                ' The inner select renames and normalizes the columns. DISTINCT is applied one
                ' level up so that it compares the normalized values, not the stored ones.
                QueryFrom = QueryFrom & "    from (select HardwareServizi.ServiceName as ServiceName,"
                QueryFrom = QueryFrom & "            HardwareServizi.DisplayName as DisplayName,"
                ' StartMode is upper-cased and StartName lower-cased before the DISTINCT, so rows
                ' that differ only by letter case count as one. For example, 'Auto' with
                ' 'LocalSystem' and 'AUTO' with 'localsystem' on the same machine give a single
                ' row. ServiceName and DisplayName are not normalized, so a case difference there
                ' still gives separate rows. The list shows the normalized casing for these two
                ' columns.
                QueryFrom = QueryFrom & "            upper(HardwareServizi.StartMode) as StartMode,"
                QueryFrom = QueryFrom & "            lower(HardwareServizi.StartName) as StartName,"
                ' SIDHardware is taken from Hardware, not from HardwareServizi. The join makes the
                ' two equal, so either would give the same value in the DISTINCT list.
                QueryFrom = QueryFrom & "            Hardware.SIDHardware"
                ' Starting from the link table limits the list to hardware tied to the group
                ' there. The link row's SIDOrganizzazione and SIDHardware carry into Hardware
                ' through the two-column join.
                QueryFrom = QueryFrom & "            from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                QueryFrom = QueryFrom & "            inner join Hardware"
                QueryFrom = QueryFrom & "              on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryFrom = QueryFrom & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                QueryFrom = QueryFrom & "            inner join HardwareServizi"
                QueryFrom = QueryFrom & "              on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryFrom = QueryFrom & "              and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                ' The organization condition sits on the link table, and the joins carry it on to
                ' Hardware and HardwareServizi.
                QueryFrom = QueryFrom & "            where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryFrom = QueryFrom & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    ' The text filter tests the raw HardwareServizi columns, upper-cased, not the
                    ' normalized aliases. A search for 'localsystem' or 'LOCALSYSTEM' therefore
                    ' finds the same rows, even though StartName is shown lower-cased.
                    QueryFrom = QueryFrom & "              and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryFrom = QueryFrom & "              or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryFrom = QueryFrom & "              or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                ' The retired-workstation clause is placed inside the innermost WHERE, after the
                ' text filter. The ')' that follows closes that inner select, and the next two
                ' lines close the outer select and alias both derived tables. Anything appended
                ' after this point would fall outside the subqueries, and QueryJoin and QueryWhere
                ' are empty for this node type, so any new condition for service-group nodes
                ' belongs before this line.
                QueryFrom = QueryFrom & WhereCercaPostazioneDiScarico & ")"
                ' Parenthesis trace: '  from (select distinct' opens one level and '    from
                ' (select' opens a second. The join groups and any text-filter group close
                ' themselves. The ')' appended with the retired clause closes the inner select,
                ' and the ')' after 'as QueryInterna' closes the outer one, leaving 'as
                ' QueryMediana' to alias it. With no search text and a No answer, the text ends
                ' with the retired condition, then ')          as QueryInterna)    as
                ' QueryMediana'.
                QueryFrom = QueryFrom & "          as QueryInterna)"
                ' SQL Server requires an alias on every derived table in a FROM clause, hence
                ' QueryInterna and QueryMediana.
                QueryFrom = QueryFrom & "    as QueryMediana"
                ' QueryJoin and QueryWhere are set to empty strings because every condition
                ' already sits inside QueryFrom. The receiver gets empty strings here, not
                ' Nothing.
                QueryJoin = ""
                QueryWhere = ""
                ' The organization lookup for group nodes repeats the link-table, Hardware and
                ' HardwareServizi joins. Because these are inner joins, it only sees hardware with
                ' at least one recorded service.
                QueryFromOrganizzazioni = " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                QueryJoinOrganizzazioni = " inner join Hardware"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & " inner join HardwareServizi"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The lookup repeats the link-table keys and appends the same retired clause as
                ' the list. That clause names Hardware.SIDPostazione, which the lookup can use
                ' because it joins Hardware.
                QueryWhereOrganizzazioni = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & WhereCercaPostazioneDiScarico
                Titolo = My.Resources.Resources.Elenco_servizi_per_gruppo_di_servizi & " " & _
                  NodoAlbero.Text
                SwCentratoSuIDBase = False
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            ' A service-enterprise node narrows the same link table by one more key. Apart from
            ' that, the query shape matches the service-group branch, including the two-level
            ' derived table.
            Case StoredProcedures.TipoNodoAlberoStruttura.SEServizioEnterprise
                ' Service-enterprise node: three keys come from the Tag, for the organization, the
                ' service group and the enterprise service.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDGruppoDiServizi As Guid = CType(NodoAlbero.Tag.SIDGruppoDiServizi, Guid)
                Dim SIDServizioEnterprise As Guid = CType(NodoAlbero.Tag.SIDServizioEnterprise, Guid)
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = True
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                Else
                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaTesto = False
                    Else
                        SwCercaTesto = True
                    End If
                End If
                If SwProsegui = False Then Exit Sub
                If SwCercaTesto = False Then
                    WhereCercaPostazioneDiScarico = " and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                Else
                    WhereCercaPostazioneDiScarico = ""
                End If
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                SwEscludiPostazioneDiScarico = False
                ' QueryFrom is rebuilt here with the same derived-table text as the service-group
                ' and object-group branches. A change to the column list or to the upper and lower
                ' normalization has to be repeated in all three for their lists to stay alike.
                QueryFrom = "  from (select distinct ServiceName, DisplayName, StartMode, StartName, SIDHardware"
                QueryFrom = QueryFrom & "    from (select HardwareServizi.ServiceName as ServiceName,"
                QueryFrom = QueryFrom & "            HardwareServizi.DisplayName as DisplayName,"
                QueryFrom = QueryFrom & "            upper(HardwareServizi.StartMode) as StartMode,"
                QueryFrom = QueryFrom & "            lower(HardwareServizi.StartName) as StartName,"
                QueryFrom = QueryFrom & "            Hardware.SIDHardware"
                QueryFrom = QueryFrom & "            from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                QueryFrom = QueryFrom & "            inner join Hardware"
                QueryFrom = QueryFrom & "              on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryFrom = QueryFrom & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                QueryFrom = QueryFrom & "            inner join HardwareServizi"
                QueryFrom = QueryFrom & "              on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryFrom = QueryFrom & "              and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                QueryFrom = QueryFrom & "            where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryFrom = QueryFrom & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                ' The extra condition on SIDServizioEnterprise is added before the text filter, so
                ' it stays outside the OR group.
                QueryFrom = QueryFrom & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    QueryFrom = QueryFrom & "              and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryFrom = QueryFrom & "              or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryFrom = QueryFrom & "              or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                ' As in the service-group branch, the retired clause must stay before this ')' so
                ' it lands inside the inner WHERE.
                QueryFrom = QueryFrom & WhereCercaPostazioneDiScarico & ")"
                ' With a search text of 'dns' and a Yes answer, the inner WHERE ends with the
                ' service-enterprise condition and the LIKE '%DNS%' group. Then comes the bare ')'
                ' that closes the inner select, since the retired clause is empty.
                QueryFrom = QueryFrom & "          as QueryInterna)"
                QueryFrom = QueryFrom & "    as QueryMediana"
                QueryJoin = ""
                QueryWhere = ""
                QueryFromOrganizzazioni = " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                QueryJoinOrganizzazioni = " inner join Hardware"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & " inner join HardwareServizi"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The lookup filters the link table on the three keys and adds the retired clause,
                ' so it covers the same hardware set as the list.
                QueryWhereOrganizzazioni = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & WhereCercaPostazioneDiScarico
                Titolo = My.Resources.Resources.Elenco_servizi_per_servizio_enterprise & " " & _
                  NodoAlbero.Text
                SwCentratoSuIDBase = False
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            ' An object-group node filters the link table on all four group keys, from
            ' organization down to object group.
            Case StoredProcedures.TipoNodoAlberoStruttura.SEGruppoDiOggetti
                ' Object-group node: four keys come from the Tag, and each is compared on the link
                ' table.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDGruppoDiServizi As Guid = CType(NodoAlbero.Tag.SIDGruppoDiServizi, Guid)
                Dim SIDServizioEnterprise As Guid = CType(NodoAlbero.Tag.SIDServizioEnterprise, Guid)
                Dim SIDGruppoDiOggetti As Guid = CType(NodoAlbero.Tag.SIDGruppoDiOggetti, Guid)
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = True
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                Else
                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaTesto = False
                    Else
                        SwCercaTesto = True
                    End If
                End If
                If SwProsegui = False Then Exit Sub
                If SwCercaTesto = False Then
                    WhereCercaPostazioneDiScarico = " and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                Else
                    WhereCercaPostazioneDiScarico = ""
                End If
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                SwEscludiPostazioneDiScarico = False
                QueryFrom = "  from (select distinct ServiceName, DisplayName, StartMode, StartName, SIDHardware"
                QueryFrom = QueryFrom & "    from (select HardwareServizi.ServiceName as ServiceName,"
                QueryFrom = QueryFrom & "            HardwareServizi.DisplayName as DisplayName,"
                QueryFrom = QueryFrom & "            upper(HardwareServizi.StartMode) as StartMode,"
                QueryFrom = QueryFrom & "            lower(HardwareServizi.StartName) as StartName,"
                QueryFrom = QueryFrom & "            Hardware.SIDHardware"
                QueryFrom = QueryFrom & "            from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                QueryFrom = QueryFrom & "            inner join Hardware"
                QueryFrom = QueryFrom & "              on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryFrom = QueryFrom & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                QueryFrom = QueryFrom & "            inner join HardwareServizi"
                QueryFrom = QueryFrom & "              on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryFrom = QueryFrom & "              and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                QueryFrom = QueryFrom & "            where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryFrom = QueryFrom & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                QueryFrom = QueryFrom & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                ' The object-group key is the last key filter before the optional text search.
                ' Without it, the condition set would be the one the service-enterprise branch
                ' uses, covering every object group under the same enterprise service.
                QueryFrom = QueryFrom & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    QueryFrom = QueryFrom & "              and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryFrom = QueryFrom & "              or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryFrom = QueryFrom & "              or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                ' As in the other group branches, the retired clause must stay before this ')' so
                ' it lands inside the inner WHERE.
                QueryFrom = QueryFrom & WhereCercaPostazioneDiScarico & ")"
                QueryFrom = QueryFrom & "          as QueryInterna)"
                QueryFrom = QueryFrom & "    as QueryMediana"
                QueryJoin = ""
                QueryWhere = ""
                QueryFromOrganizzazioni = " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                QueryJoinOrganizzazioni = " inner join Hardware"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & " inner join HardwareServizi"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The lookup carries the same four link-table keys, then the retired clause, as
                ' the list's inner WHERE.
                QueryWhereOrganizzazioni = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & WhereCercaPostazioneDiScarico
                Titolo = My.Resources.Resources.Elenco_servizi_per_gruppo_di_oggetti & " " & _
                  NodoAlbero.Text
                SwCentratoSuIDBase = False
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            ' Hardware-type, producer and model nodes filter Hardware columns directly, so no
            ' location or link table is joined.
            Case StoredProcedures.TipoNodoAlberoStruttura.TipoHardware
                ' Hardware-type node: the organization and type keys come from the Tag, and both
                ' are compared on Hardware itself.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDTipoHardware As Guid = CType(NodoAlbero.Tag.SIDTipoHardware, Guid)
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = True
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                Else
                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaTesto = False
                    Else
                        SwCercaTesto = True
                    End If
                End If
                If SwProsegui = False Then Exit Sub
                If SwCercaTesto = False Then
                    WhereCercaPostazioneDiScarico = " and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                Else
                    WhereCercaPostazioneDiScarico = ""
                End If
                ' This branch goes back to QueryStandard, with the retired clause appended to
                ' QueryWhere instead of being placed inside a derived table.
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                SwEscludiPostazioneDiScarico = False
                ' Starting from Hardware with an inner join to HardwareServizi leaves out hardware
                ' that has no recorded services.
                QueryFrom = " from Hardware"
                QueryJoin = " inner join HardwareServizi"
                QueryJoin = QueryJoin & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                QueryWhere = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Worked trace: with no search text and a No answer, QueryWhere is the
                ' organization and type conditions, followed by ' and Hardware.SIDPostazione <> '
                ' and the retired workstation's Guid in quotes.
                QueryWhere = QueryWhere & "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    QueryWhere = QueryWhere & "   and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                ' The retired clause comes after the closing parenthesis of the text filter, so it
                ' applies whatever the text matched. Placed inside the parentheses, it would bind
                ' to the last OR term only.
                QueryWhere = QueryWhere & WhereCercaPostazioneDiScarico
                QueryFromOrganizzazioni = " from Hardware"
                QueryJoinOrganizzazioni = " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' Unlike the organization and service-group branches, this lookup does not get the
                ' retired clause, so it also covers retired hardware of this type. The same holds
                ' for the producer, model, supplier, cost-centre and flag branches below.
                QueryWhereOrganizzazioni = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                Titolo = My.Resources.Resources.Elenco_servizi_per_tipo_hardware & " " & _
                  NodoAlbero.Text
                SwCentratoSuIDBase = False
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            Case StoredProcedures.TipoNodoAlberoStruttura.ProduttoreHardware
                ' Producer node: the Tag supplies the organization, type and producer keys.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDTipoHardware As Guid = CType(NodoAlbero.Tag.SIDTipoHardware, Guid)
                Dim SIDProduttoreHardware As Guid = CType(NodoAlbero.Tag.SIDProduttoreHardware, Guid)
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = True
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                Else
                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaTesto = False
                    Else
                        SwCercaTesto = True
                    End If
                End If
                If SwProsegui = False Then Exit Sub
                If SwCercaTesto = False Then
                    WhereCercaPostazioneDiScarico = " and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                Else
                    WhereCercaPostazioneDiScarico = ""
                End If
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                SwEscludiPostazioneDiScarico = False
                QueryFrom = " from Hardware"
                QueryJoin = " inner join HardwareServizi"
                QueryJoin = QueryJoin & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                QueryWhere = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhere = QueryWhere & "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                ' A producer is matched only within the selected hardware type, because the parent
                ' key stays in the filter.
                QueryWhere = QueryWhere & "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    QueryWhere = QueryWhere & "   and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                QueryWhere = QueryWhere & WhereCercaPostazioneDiScarico
                QueryFromOrganizzazioni = " from Hardware"
                QueryJoinOrganizzazioni = " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The lookup compares the same three Hardware columns as the list, without the
                ' retired clause.
                QueryWhereOrganizzazioni = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                Titolo = My.Resources.Resources.Elenco_servizi_per_produttore & " " & _
                  NodoAlbero.Text
                SwCentratoSuIDBase = False
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            Case StoredProcedures.TipoNodoAlberoStruttura.ModelloHardware
                ' Model node: four keys come from the Tag, from organization down to model.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDTipoHardware As Guid = CType(NodoAlbero.Tag.SIDTipoHardware, Guid)
                Dim SIDProduttoreHardware As Guid = CType(NodoAlbero.Tag.SIDProduttoreHardware, Guid)
                Dim SIDModelloHardware As Guid = CType(NodoAlbero.Tag.SIDModelloHardware, Guid)
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = True
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                Else
                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaTesto = False
                    Else
                        SwCercaTesto = True
                    End If
                End If
                If SwProsegui = False Then Exit Sub
                If SwCercaTesto = False Then
                    WhereCercaPostazioneDiScarico = " and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                Else
                    WhereCercaPostazioneDiScarico = ""
                End If
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                SwEscludiPostazioneDiScarico = False
                QueryFrom = " from Hardware"
                QueryJoin = " inner join HardwareServizi"
                QueryJoin = QueryJoin & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                QueryWhere = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' A model node keeps the type and producer keys, so all three Hardware columns
                ' must match.
                QueryWhere = QueryWhere & "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                QueryWhere = QueryWhere & "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                ' The model condition is the last key filter. The optional text group and then the
                ' retired clause follow it, in that order.
                QueryWhere = QueryWhere & "   and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    QueryWhere = QueryWhere & "   and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                QueryWhere = QueryWhere & WhereCercaPostazioneDiScarico
                QueryFromOrganizzazioni = " from Hardware"
                QueryJoinOrganizzazioni = " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The lookup mirrors the four Hardware conditions of the list.
                QueryWhereOrganizzazioni = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                Titolo = My.Resources.Resources.Elenco_servizi_per_modello & " " & _
                  NodoAlbero.Text
                SwCentratoSuIDBase = False
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            ' A supplier node filters on Hardware.SIDFornitore within the organization and offers
            ' the same retired choice as hardware-type nodes.
            Case StoredProcedures.TipoNodoAlberoStruttura.SEServiziEnterpriseImpostazioniRegistryCompatibilitaElencoFornitori
                ' Supplier node: only the organization and supplier keys are read from the Tag.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDFornitore As Guid = CType(NodoAlbero.Tag.SIDFornitore, Guid)
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = True
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                Else
                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaTesto = False
                    Else
                        SwCercaTesto = True
                    End If
                End If
                If SwProsegui = False Then Exit Sub
                If SwCercaTesto = False Then
                    WhereCercaPostazioneDiScarico = " and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                Else
                    WhereCercaPostazioneDiScarico = ""
                End If
                ' ********************************************************************************
                '  Seleziono i Servizi di Windows appartenenti agli oggetti Hardware
                ' ********************************************************************************
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                SwEscludiPostazioneDiScarico = False
                QueryFrom = " from Hardware"
                QueryJoin = " inner join HardwareServizi"
                QueryJoin = QueryJoin & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                QueryWhere = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Only organization and supplier are compared, so hardware of any type, location
                ' or cost centre from this supplier is included.
                QueryWhere = QueryWhere & "   and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    QueryWhere = QueryWhere & "   and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                QueryWhere = QueryWhere & WhereCercaPostazioneDiScarico
                QueryFromOrganizzazioni = " from Hardware"
                QueryJoinOrganizzazioni = " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The supplier lookup uses the same two Hardware conditions and, like the other
                ' Hardware-column branches, no retired clause.
                QueryWhereOrganizzazioni = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'"
                Titolo = My.Resources.Resources.Elenco_servizi_per_fornitore & " " & _
                  NodoAlbero.Text
                SwCentratoSuIDBase = False
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            ' First-level cost centre: only Hardware.SIDCentroCosto is compared, so hardware at
            ' any sub-level of this centre is included.
            Case StoredProcedures.TipoNodoAlberoStruttura.SEServiziEnterpriseImpostazioniRegistryCompatibilitaElencoCentriDiCosto
                ' First-level cost-centre node: the organization and cost-centre keys come from
                ' the Tag.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDCentroCosto As Guid = CType(NodoAlbero.Tag.SIDCentroCosto, Guid)
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = True
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                Else
                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaTesto = False
                    Else
                        SwCercaTesto = True
                    End If
                End If
                If SwProsegui = False Then Exit Sub
                If SwCercaTesto = False Then
                    WhereCercaPostazioneDiScarico = " and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                Else
                    WhereCercaPostazioneDiScarico = ""
                End If
                ' ********************************************************************************
                '  Seleziono i Servizi di Windows appartenenti agli oggetti Hardware
                ' ********************************************************************************
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                SwEscludiPostazioneDiScarico = False
                QueryFrom = " from Hardware"
                QueryJoin = " inner join HardwareServizi"
                QueryJoin = QueryJoin & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                QueryWhere = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhere = QueryWhere & "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    QueryWhere = QueryWhere & "   and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                ' The retired clause is appended after the text filter, as in the other
                ' Hardware-column branches, so it applies to every match.
                QueryWhere = QueryWhere & WhereCercaPostazioneDiScarico
                QueryFromOrganizzazioni = " from Hardware"
                QueryJoinOrganizzazioni = " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The lookup uses only the organization and the first-level cost centre.
                QueryWhereOrganizzazioni = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                Titolo = My.Resources.Resources.Elenco_servizi_per_centro_di_costo_di_primo_livello & " " & _
                  NodoAlbero.Text
                SwCentratoSuIDBase = False
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            ' Second-level cost centre: both SIDCentroCosto and SIDCentroSubCosto must match on
            ' the same hardware row.
            Case StoredProcedures.TipoNodoAlberoStruttura.SEServiziEnterpriseImpostazioniRegistryCompatibilitaElencoCentriDiCostoSub1
                ' Second-level cost-centre node: the Tag supplies the first- and second-level keys
                ' as well as the organization.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDCentroCosto As Guid = CType(NodoAlbero.Tag.SIDCentroCosto, Guid)
                Dim SIDCentroSubCosto As Guid = CType(NodoAlbero.Tag.SIDCentroSubCosto, Guid)
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = True
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                Else
                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaTesto = False
                    Else
                        SwCercaTesto = True
                    End If
                End If
                If SwProsegui = False Then Exit Sub
                If SwCercaTesto = False Then
                    WhereCercaPostazioneDiScarico = " and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                Else
                    WhereCercaPostazioneDiScarico = ""
                End If
                ' ********************************************************************************
                '  Seleziono i Servizi di Windows appartenenti agli oggetti Hardware
                ' ********************************************************************************
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                SwEscludiPostazioneDiScarico = False
                QueryFrom = " from Hardware"
                QueryJoin = " inner join HardwareServizi"
                QueryJoin = QueryJoin & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                QueryWhere = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhere = QueryWhere & "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                ' Keeping SIDCentroCosto beside SIDCentroSubCosto means a hardware row counts only
                ' if both levels match the node's path.
                QueryWhere = QueryWhere & "   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    QueryWhere = QueryWhere & "   and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                QueryWhere = QueryWhere & WhereCercaPostazioneDiScarico
                QueryFromOrganizzazioni = " from Hardware"
                QueryJoinOrganizzazioni = " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The lookup applies the same three Hardware conditions as the list.
                QueryWhereOrganizzazioni = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                Titolo = My.Resources.Resources.Elenco_servizi_per_centro_di_costo_di_secondo_livello & " " & _
                  NodoAlbero.Text
                SwCentratoSuIDBase = False
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            ' Third-level cost centre: all three cost-centre columns must match on the same
            ' hardware row.
            Case StoredProcedures.TipoNodoAlberoStruttura.SEServiziEnterpriseImpostazioniRegistryCompatibilitaElencoCentriDiCostoSub2
                ' Third-level cost-centre node: four keys come from the Tag.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDCentroCosto As Guid = CType(NodoAlbero.Tag.SIDCentroCosto, Guid)
                Dim SIDCentroSubCosto As Guid = CType(NodoAlbero.Tag.SIDCentroSubCosto, Guid)
                Dim SIDCentroSubSubCosto As Guid = CType(NodoAlbero.Tag.SIDCentroSubSubCosto, Guid)
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = True
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                Else
                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaTesto = False
                    Else
                        SwCercaTesto = True
                    End If
                End If
                If SwProsegui = False Then Exit Sub
                If SwCercaTesto = False Then
                    WhereCercaPostazioneDiScarico = " and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                Else
                    WhereCercaPostazioneDiScarico = ""
                End If
                ' ********************************************************************************
                '  Seleziono i Servizi di Windows appartenenti agli oggetti Hardware
                ' ********************************************************************************
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                SwEscludiPostazioneDiScarico = False
                QueryFrom = " from Hardware"
                QueryJoin = " inner join HardwareServizi"
                QueryJoin = QueryJoin & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                QueryWhere = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhere = QueryWhere & "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                QueryWhere = QueryWhere & "   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                ' All three cost-centre columns and the organization are compared on the same
                ' Hardware row before the optional text filter.
                QueryWhere = QueryWhere & "   and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    QueryWhere = QueryWhere & "   and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                QueryWhere = QueryWhere & WhereCercaPostazioneDiScarico
                QueryFromOrganizzazioni = " from Hardware"
                QueryJoinOrganizzazioni = " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The lookup applies the same four Hardware conditions as the list.
                QueryWhereOrganizzazioni = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"
                Titolo = My.Resources.Resources.Elenco_servizi_per_centro_di_costo_di_terzo_livello & " " & _
                  NodoAlbero.Text
                SwCentratoSuIDBase = False
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            ' Flag nodes each filter on their own Hardware column, SIDFlag1Hardware,
            ' SIDFlag2Hardware or SIDFlag3Hardware, with the same retired choice as the other
            ' non-location nodes.
            Case StoredProcedures.TipoNodoAlberoStruttura.SEServiziEnterpriseImpostazioniRegistrySistema35CompatibilitaFlag1
                ' Flag 1 node: the organization and SIDFlag1Hardware come from the Tag.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDFlag1Hardware As Guid = CType(NodoAlbero.Tag.SIDFlag1Hardware, Guid)
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = True
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                Else
                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaTesto = False
                    Else
                        SwCercaTesto = True
                    End If
                End If
                If SwProsegui = False Then Exit Sub
                If SwCercaTesto = False Then
                    WhereCercaPostazioneDiScarico = " and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                Else
                    WhereCercaPostazioneDiScarico = ""
                End If
                ' ********************************************************************************
                '  Seleziono i Servizi di Windows appartenenti agli oggetti Hardware
                ' ********************************************************************************
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                SwEscludiPostazioneDiScarico = False
                QueryFrom = " from Hardware"
                QueryJoin = " inner join HardwareServizi"
                QueryJoin = QueryJoin & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                ' QueryWhere still holds its initial empty string at this point, so appending
                ' starts the clause the same way the plain assignment does in the other branches.
                QueryWhere = QueryWhere & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Worked trace: with search text 'x' and a Yes answer, QueryWhere ends with the
                ' flag condition and the LIKE '%X%' group, and no retired clause follows.
                QueryWhere = QueryWhere & "   and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    QueryWhere = QueryWhere & "   and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                QueryWhere = QueryWhere & WhereCercaPostazioneDiScarico
                QueryFromOrganizzazioni = " from Hardware"
                QueryJoinOrganizzazioni = " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The lookup uses the organization and the first flag column.
                QueryWhereOrganizzazioni = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"
                Titolo = My.Resources.Resources.Elenco_servizi_per_flag1 & " " & _
                  NodoAlbero.Text
                SwCentratoSuIDBase = False
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            Case StoredProcedures.TipoNodoAlberoStruttura.SEServiziEnterpriseImpostazioniRegistrySistema35CompatibilitaFlag2
                ' Flag 2 node: same shape as flag 1, with SIDFlag2Hardware.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDFlag2Hardware As Guid = CType(NodoAlbero.Tag.SIDFlag2Hardware, Guid)
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = True
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                Else
                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaTesto = False
                    Else
                        SwCercaTesto = True
                    End If
                End If
                If SwProsegui = False Then Exit Sub
                If SwCercaTesto = False Then
                    WhereCercaPostazioneDiScarico = " and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                Else
                    WhereCercaPostazioneDiScarico = ""
                End If
                ' ********************************************************************************
                '  Seleziono i Servizi di Windows appartenenti agli oggetti Hardware
                ' ********************************************************************************
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                SwEscludiPostazioneDiScarico = False
                QueryFrom = " from Hardware"
                QueryJoin = " inner join HardwareServizi"
                QueryJoin = QueryJoin & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                QueryWhere = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' QueryWhere is assigned directly here. The result is the same text the flag 1
                ' branch reaches by appending to the empty string.
                QueryWhere = QueryWhere & "   and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    QueryWhere = QueryWhere & "   and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                QueryWhere = QueryWhere & WhereCercaPostazioneDiScarico
                QueryFromOrganizzazioni = " from Hardware"
                QueryJoinOrganizzazioni = " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                QueryWhereOrganizzazioni = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"
                ' The title is built on one line here but in the same form as the other branches:
                ' caption, space, node text.
                Titolo = My.Resources.Resources.Elenco_servizi_per_flag2 & " " & NodoAlbero.Text
                SwCentratoSuIDBase = False
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            Case StoredProcedures.TipoNodoAlberoStruttura.SEServiziEnterpriseImpostazioniRegistrySistema35CompatibilitaFlag3
                ' Flag 3 node: same shape as the other flag nodes, with SIDFlag3Hardware.
                Dim SIDOrganizzazione As Guid = CType(NodoAlbero.Tag.SIDOrganizzazione, Guid)
                Dim SIDFlag3Hardware As Guid = CType(NodoAlbero.Tag.SIDFlag3Hardware, Guid)
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    SwCercaTesto = True
                    SwProsegui = FormCerca.ShowDialogConDati(StringaRicerca, SwCercaTesto)
                Else
                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaTesto = False
                    Else
                        SwCercaTesto = True
                    End If
                End If
                If SwProsegui = False Then Exit Sub
                If SwCercaTesto = False Then
                    WhereCercaPostazioneDiScarico = " and Hardware.SIDPostazione <> '" + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                Else
                    WhereCercaPostazioneDiScarico = ""
                End If
                ' QueryStandard again: three separate fragments, with the retired clause at the
                ' end of QueryWhere.
                TipoQuery = StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                SwEscludiPostazioneDiScarico = False
                QueryFrom = " from Hardware"
                QueryJoin = " inner join HardwareServizi"
                QueryJoin = QueryJoin & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                QueryJoin = QueryJoin & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"
                QueryWhere = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhere = QueryWhere & "   and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"
                If Trim(StringaRicerca) <> "" Then
                    QueryWhere = QueryWhere & "   and (upper(ltrim(rtrim(HardwareServizi.ServiceName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.DisplayName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                    QueryWhere = QueryWhere & "   or upper(ltrim(rtrim(HardwareServizi.StartName))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%')"
                End If
                QueryWhere = QueryWhere & WhereCercaPostazioneDiScarico
                QueryFromOrganizzazioni = " from Hardware"
                QueryJoinOrganizzazioni = " inner join Organizzazioni"
                QueryJoinOrganizzazioni = QueryJoinOrganizzazioni & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                QueryWhereOrganizzazioni = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryWhereOrganizzazioni = QueryWhereOrganizzazioni & " and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"
                Titolo = My.Resources.Resources.Elenco_servizi_per_flag3 & " " & NodoAlbero.Text
                SwCentratoSuIDBase = False
                ' This is the last branch that raises the event. The two cases after it match
                ' their node types without building anything.
                RaiseEvent RichiestaQueryElencoServizi350(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, SwEscludiPostazioneDiScarico, _
                      QueryFrom, QueryJoin, QueryWhere, Titolo, SwCercaTesto, SwCentratoSuIDBase, QueryFromOrganizzazioni, QueryJoinOrganizzazioni, QueryWhereOrganizzazioni)
            ' These two node types are matched but have no code, so selecting them opens no dialog
            ' and raises no event.
            Case StoredProcedures.TipoNodoAlberoStruttura.SEServiziEnterpriseImpostazioniRegistrySistema35NonCompatibilitaFlag1
                ' La gestione non è contemplata
            Case StoredProcedures.TipoNodoAlberoStruttura.SEServiziEnterpriseImpostazioniRegistrySistema35NonCompatibilitaFlag2
                ' La gestione non è contemplata
        End Select
    End Sub

#End Region

End Class

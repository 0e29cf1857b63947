' Turns the node selected in the Albero tree into SQL fragments that list the local administrator
' accounts within that node's scope. It does not run them; it hands them to whoever handles the
' RichiestaQueryElencoAmministratoriLocali350 event. The node's Tag supplies the server, the
' database, the node type and the SID keys, and the node type picks one Select Case branch. That
' branch may first ask the user for a name filter, or ask whether to keep hardware at
' GUID_POSTAZIONE_SCARICO_250. It then assembles a main query and three tag fragments that restate
' the same scope, and raises the event once. The dialog or prompt must run before any fragment is
' built, because its answers feed both the where clause and the flags passed on; apart from
' ConnectionTimeOut_internal, the steps share only the locals declared at the top.
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports LanleRix.GestioneDLL
Imports LanleRix.ManipolazioneStringhe
Imports LanleRix.SICEP
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Codice "

    ''' <summary>
    ''' Builds the SQL fragments that list local administrator accounts for the node selected in
    ''' Albero, then passes them on through RichiestaQueryElencoAmministratoriLocali350. With
    ''' SwCercaStringaAggiuntiva True it opens FormCercaElementi to ask for a user-name substring.
    ''' With False it skips that dialog, and in the organisation, service, hardware, supplier,
    ''' cost-centre and user-field cases it asks a yes/no question instead. No event is raised when
    ''' the node type is not listed in the Select Case, or when the dialog returns False.
    ''' </summary>
    Private Sub EnumeraComponentiAmministratoriLocali350(ByVal SwCercaStringaAggiuntiva As Boolean)

        ' Set inside each branch just before the event is raised, as resource text, one space and
        ' NdBus.Text; branches that stop early neither assign it nor read it.
        Dim StrTitoloSottofinestra As String

        ' First event argument. Each branch stores a plain integer literal in this
        ' enumeration-typed variable, which compiles under the same Option Strict Off setting that
        ' the late-bound Tag reads rely on.
        Dim LngOpzioniStruttura As LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi

        ' The Nothing initialiser only gives the type's default value; the real node type is
        ' copied from the Tag before the Select Case compares it.
        Dim TpNodoAlbero As LanleRix.StoredProcedures.TipoNodoAlberoStruttura = Nothing
        ' After the assignment below it refers to the selected node itself, so every key, the
        ' server, the database and the title suffix come from one and the same node.
        Dim NdBus As New TreeNode
        ' Seventh event argument. Because it is a variable rather than a literal, the call text
        ' stays identical in every branch.
        Dim SwQueryMediana As Boolean

        ' Main-query from clause. In the split layout it is one short " from Table" string; in the
        ' nested layout it grows to hold both derived tables, the innermost where clause and the
        ' two aliases.
        Dim StrQueryInterna As String = ""
        ' Main-query join chain, meant to follow StrQueryInterna. The nested layout clears it
        ' because its joins sit inside the derived table.
        Dim StrQueryJoin As String = ""
        ' Main-query where clause. Branches in the split layout start it with " where"; the nested
        ' layout sends it empty.
        Dim StrQueryMediana As String = ""

        ' Tag-query from clause. It names Hardware in most branches and the
        ' SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware link table in the
        ' service-group, enterprise-service and object-group branches.
        Dim StrTagQueryFirstPart As String = ""
        ' Tag-query joins. Every branch includes a join to Organizzazioni; the organisation and
        ' area-to-workstation branches add Postazioni, and the three link-table branches add
        ' Hardware and HardwareAmministratoriLocali.
        Dim StrTagQuerySecondPart As String = ""
        ' Tag-query conditions. Only the organisation branch appends the exclusion clause here;
        ' the other branches that build the clause put it in the main query alone.
        Dim StrTagQueryThirdPart As String = ""

        ' Taken from the selected node's Tag, so the event names whatever server that node
        ' carries; second event argument.
        Dim StrNomeServer As String
        ' Third event argument, read from the same Tag as the server name.
        Dim StrNomeDataBase As String

        ' Used three ways in order: preset and handed to the search dialog, then tested to choose
        ' whether the exclusion clause is built, then sent as the twelfth event argument. The
        ' area-to-workstation branches use only the first and last of these, and the single-system
        ' branch recomputes the value before sending it.
        Dim SwCercaStringaGenerica As Boolean
        ' Only ShowDialogConDati receives it, so when no dialog is shown it stays empty and the
        ' Trim test adds no user-name filter.
        Dim StrStringaGenerica As String = ""
        ' Starts True so that branches which show no dialog go on to build the query. Only a False
        ' returned by ShowDialogConDati stops a branch.
        Dim SwEsito As Boolean = True

        ' Thirteenth event argument, set in every branch just before the event.
        Dim SwUsaDBWarehouse As Boolean

        ' No initial value. The branches that ask whether to keep hardware at
        ' GUID_POSTAZIONE_SCARICO_250 assign it in both arms of an If before reading it; the
        ' area-to-workstation and single-system branches never touch it.
        Dim StrClausolaStringaAggiuntiva As String

        ' Processes the window messages queued so far before the selection is read. Any handler
        ' they trigger runs first, so the node read below is the one selected after those
        ' handlers.
        Application.DoEvents()

        ' A node must be selected. With no selection NdBus is Nothing and the Tag reads below
        ' fail.
        NdBus = Albero.SelectedNode

        ' Tag is typed Object, so these member reads are late-bound and depend on Option Strict
        ' being Off. Every node type handled below must carry TipoNodo, NomeServer and
        ' NomeDataBase, plus the SID members its own case reads, each holding a Guid.
        TpNodoAlbero = CType(NdBus.Tag.TipoNodo, LanleRix.StoredProcedures.TipoNodoAlberoStruttura)
        ' Server and database names come from the node and are passed unchanged to the event.
        StrNomeServer = CType(NdBus.Tag.NomeServer, String)
        ' Both names are read before the node type is tested. Even a node whose type no Case
        ' handles must expose NomeServer and NomeDataBase on its Tag, or the late-bound read fails
        ' before the Select Case.
        StrNomeDataBase = CType(NdBus.Tag.NomeDataBase, String)

        ' Each case assigns every fragment it sends, and only one case runs per call, so no
        ' fragment is carried over between node types.
        Select Case TpNodoAlbero

            ' Select Case compares TpNodoAlbero with each Case value in turn and runs only the
            ' first match. A value with no matching Case reaches End Select, and the method
            ' returns without raising anything.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_ORGANIZATION
                ' Organisation level: the widest scope, filtered on HardwareAmministratoriLocali
                ' and Hardware only.
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)

                ' The flag is preset True before the dialog. Whatever value it holds after the
                ' call decides the exclusion clause below, in the same way the answer to the
                ' prompt does.
                If SwCercaStringaAggiuntiva Then
                    ' The form is declared inside the If, so a fresh instance is created for each
                    ' search request and goes out of scope when the block ends.
                    Dim FrmCercaC As New FormCercaElementi

                    ' Example: if the dialog returns True and leaves this True, the clause below
                    ' is empty and hardware at GUID_POSTAZIONE_SCARICO_250 stays in the list.
                    SwCercaStringaGenerica = True
                    ' The Boolean result only decides whether the branch goes on; the search text
                    ' and the flag come back through the two variables passed in.
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                Else
                    ' Only a No answer leads to the clause that excludes hardware whose
                    ' SIDPostazione equals GUID_POSTAZIONE_SCARICO_250. Yes leaves that column
                    ' unfiltered.
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        ' No: the flag becomes False, the exclusion clause is built below and
                        ' hardware at GUID_POSTAZIONE_SCARICO_250 drops out of the list.
                        SwCercaStringaGenerica = False
                    Else
                        ' Yes: the flag is True, the clause stays empty and every hardware row in
                        ' the organisation can qualify.
                        SwCercaStringaGenerica = True
                    End If
                End If

                ' Exit Select leaves before any fragment is built or the event is raised, so a
                ' dialog that returns False produces no list.
                If Not SwEsito Then Exit Select

                ' An empty clause keeps hardware at GUID_POSTAZIONE_SCARICO_250 in the list. The
                ' clause starts with " and " because it is always appended after an existing where
                ' condition.
                If Not SwCercaStringaGenerica Then
                    ' The constant is turned into its string form and quoted like the scope keys.
                    ' In this branch the clause is appended to both StrQueryMediana and
                    ' StrTagQueryThirdPart, so both queries leave out the same hardware.
                    StrClausolaStringaAggiuntiva = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    ' An empty clause makes the later appends no-ops.
                    StrClausolaStringaAggiuntiva = ""
                End If

                ' 0 goes with the split form used here: StrQueryInterna holds the from table,
                ' StrQueryJoin the joins and StrQueryMediana the where clause. The service-group,
                ' enterprise-service and object-group cases set 1 instead and put a complete
                ' derived table in StrQueryInterna.
                LngOpzioniStruttura = 0

                ' SwQueryMediana is False in every case of this method.
                SwQueryMediana = False

                ' Every fragment starts with a space so that joining fragments end to end never
                ' fuses two SQL tokens.
                StrQueryInterna = " from HardwareAmministratoriLocali"
                ' Both join conditions match SIDOrganizzazione as well as SIDHardware, so rows
                ' pair only within one organisation. Any join added here should keep the
                ' organisation column.
                StrQueryJoin = " inner join Hardware"
                StrQueryJoin += "   on HardwareAmministratoriLocali.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StrQueryJoin += "   and HardwareAmministratoriLocali.SIDHardware = Hardware.SIDHardware"

                ' Guid.ToString gives the 36-character hyphenated lower-case form (8-4-4-4-12 hex
                ' digits), quoted here as a string literal.
                StrQueryMediana = " where HardwareAmministratoriLocali.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"

                ' A blank or all-space search string adds no user-name condition.
                If Trim(StrStringaGenerica) <> "" Then
                    ' Both sides are trimmed and upper-cased, and single quotes in the input are
                    ' doubled so the literal stays closed. Example: input "  o'neil " becomes
                    ' "o'neil", then "O'NEIL", then "O''NEIL". That gives like '%O''NEIL%', which
                    ' matches any stored name containing O'NEIL.
                    StrQueryMediana += "   and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                ' Appended after the optional name filter. It is empty unless the prompt was
                ' answered No or the dialog left the flag False.
                StrQueryMediana += StrClausolaStringaAggiuntiva

                ' The three StrTagQuery parts form a second query with the same scope: a from
                ' table, the joins, and conditions that start with " and ", so they can only
                ' follow an existing where clause.
                StrTagQueryFirstPart = " from Hardware"
                ' Organizzazioni joins on the organisation key alone. Because the join is inner,
                ' hardware whose organisation has no Organizzazioni row is not returned by the tag
                ' query.
                StrTagQuerySecondPart = " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' Postazioni is joined so the third part can test Postazioni.SIDOrganizzazione. As
                ' an inner join it also drops hardware with no matching workstation row from the
                ' tag query.
                StrTagQuerySecondPart += " inner join Postazioni"
                StrTagQuerySecondPart += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrTagQuerySecondPart += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' The organisation case also appends the exclusion clause here, so both queries
                ' drop the same hardware.
                StrTagQueryThirdPart = " and Postazioni.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                ' With an empty clause this append leaves the organisation test as the only tag
                ' condition.
                StrTagQueryThirdPart += StrClausolaStringaAggiuntiva

                ' The window title is the resource text, one space, then the node's own text.
                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_organizzazione & " " & NdBus.Text

                ' Only the single-system case sets this True.
                SwUsaDBWarehouse = False

                ' The arguments are positional, so these sixteen values must keep this order to
                ' match the event's parameters. GUID_NULLO fills the slot after the organisation
                ' in every case.
                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' Area level: starts from Aree and walks Aree, Postazioni, Hardware and
            ' HardwareAmministratoriLocali with inner joins. An area with no workstation, no
            ' hardware or no administrator rows yields no rows.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_AREA
                ' Each key is read late-bound from the Tag and cast to Guid; a Tag object without
                ' the named member fails at run time on that read.
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                ' Area key, used both in the where clause on Aree and in the tag condition on
                ' Postazioni.
                Dim GdArea As Guid = CType(NdBus.Tag.SIDArea, Guid)

                ' The location cases (area down to workstation) show no yes/no prompt and build no
                ' exclusion clause.
                If SwCercaStringaAggiuntiva Then
                    ' Shown only when the caller asks for it. With False this branch shows neither
                    ' dialog nor prompt and goes straight to building the list.
                    Dim FrmCercaC As New FormCercaElementi

                    ' The flag is preset False and builds no clause in these cases; it is only
                    ' passed with the event, carrying whatever value it holds after the dialog.
                    SwCercaStringaGenerica = False
                    ' As in every branch, the dialog's Boolean return, kept in SwEsito, is what
                    ' can stop the list.
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                End If

                ' Stops here when the dialog returns False; otherwise SwEsito keeps its initial
                ' True.
                If Not SwEsito Then Exit Select

                ' Split layout: the start table, the joins and the where clause travel in separate
                ' fragments.
                LngOpzioniStruttura = 0

                SwQueryMediana = False

                ' StrQueryInterna names the table the scope starts from, and the joins below reach
                ' the administrator rows.
                StrQueryInterna = " from Aree"
                ' Each join carries SIDOrganizzazione forward with one more key: the area from
                ' Aree to Postazioni, the workstation from Postazioni to Hardware, and the
                ' hardware from Hardware to its administrator rows.
                StrQueryJoin = " inner join Postazioni"
                StrQueryJoin += "   on (Aree.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrQueryJoin += "   and Aree.SIDArea = Postazioni.SIDArea)"
                ' Hardware is reached only through Postazioni, so hardware that no workstation in
                ' this area points at is not listed.
                StrQueryJoin += " inner join Hardware"
                StrQueryJoin += "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StrQueryJoin += "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                ' The last join gives one result row per administrator row: hardware with three
                ' HardwareAmministratoriLocali rows adds three rows.
                StrQueryJoin += " inner join HardwareAmministratoriLocali"
                StrQueryJoin += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryJoin += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                ' Filters on the full key chain from organisation down, matching the composite
                ' conditions used to join Postazioni.
                StrQueryMediana = " where Aree.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                ' With no search text the where clause ends here, holding just the organisation
                ' and area tests.
                StrQueryMediana += "   and Aree.SIDArea = '" & GdArea.ToString & "'"

                ' Trim turns a string of only spaces into an empty one, so such input adds no
                ' condition.
                If Trim(StrStringaGenerica) <> "" Then
                    ' Percent and underscore in the input are left as typed, so they keep their
                    ' LIKE meaning. Example: input "a_b" gives like '%A_B%', which also matches a
                    ' stored "AXB".
                    StrQueryMediana += "   and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                ' The tag query starts from Hardware and reaches the area through
                ' Postazioni.SIDArea, without joining Aree.
                StrTagQueryFirstPart = " from Hardware"
                StrTagQuerySecondPart = " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                StrTagQuerySecondPart += " inner join Postazioni"
                StrTagQuerySecondPart += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrTagQuerySecondPart += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' The tag conditions restate the same scope against Postazioni columns instead of
                ' Aree.
                StrTagQueryThirdPart = " and Postazioni.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                ' Together with the organisation test this limits the tag query to hardware at
                ' workstations in the selected area.
                StrTagQueryThirdPart += " and Postazioni.SIDArea = '" & GdArea.ToString & "'"

                ' The title uses the area resource text followed by the node text.
                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_area & " " & NdBus.Text

                SwUsaDBWarehouse = False

                ' RaiseEvent runs every attached handler in turn and returns after them. With no
                ' handler attached it does nothing and the fragments are dropped.
                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' Site level: same pattern as the area case one level deeper. Siti is joined to
            ' Postazioni on organisation, area and site together.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_SITE
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                Dim GdArea As Guid = CType(NdBus.Tag.SIDArea, Guid)
                ' Site key; this branch reads three SIDs where the area branch reads two.
                Dim GdSito As Guid = CType(NdBus.Tag.SIDSito, Guid)

                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = False
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                End If

                If Not SwEsito Then Exit Select

                LngOpzioniStruttura = 0

                SwQueryMediana = False

                ' The start table changes with the level; the Postazioni, Hardware and
                ' administrator joins stay the same.
                StrQueryInterna = " from Siti"
                ' Postazioni joins Siti on three keys, so a workstation counts only when
                ' organisation, area and site all match the site row.
                StrQueryJoin = " inner join Postazioni"
                StrQueryJoin += "   on (Siti.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrQueryJoin += "   and Siti.SIDArea = Postazioni.SIDArea"
                StrQueryJoin += "   and Siti.SIDSito = Postazioni.SIDSito)"
                ' From this join on, the chain is the same as in the area branch.
                StrQueryJoin += " inner join Hardware"
                StrQueryJoin += "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StrQueryJoin += "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                StrQueryJoin += " inner join HardwareAmministratoriLocali"
                StrQueryJoin += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryJoin += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                ' The where clause pins the Siti row by the same three keys the join uses.
                StrQueryMediana = " where Siti.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrQueryMediana += "   and Siti.SIDArea = '" & GdArea.ToString & "'"
                StrQueryMediana += "   and Siti.SIDSito = '" & GdSito.ToString & "'"

                If Trim(StrStringaGenerica) <> "" Then
                    ' Only NomeUtente is searched; NomeDominio is not part of the filter.
                    StrQueryMediana += "   and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                ' The tag from table and joins are the same as in the area branch; only the third
                ' part gains a condition.
                StrTagQueryFirstPart = " from Hardware"
                StrTagQuerySecondPart = " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                StrTagQuerySecondPart += " inner join Postazioni"
                StrTagQuerySecondPart += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrTagQuerySecondPart += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                StrTagQueryThirdPart = " and Postazioni.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDArea = '" & GdArea.ToString & "'"
                ' Site test on Postazioni, the last of three tag conditions.
                StrTagQueryThirdPart += " and Postazioni.SIDSito = '" & GdSito.ToString & "'"

                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_sito & " " & NdBus.Text

                SwUsaDBWarehouse = False

                ' The argument list is identical in every branch; only the values change.
                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' Building level: Buildings is joined to Postazioni on all four keys, organisation to
            ' building.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_BUILDING
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                Dim GdArea As Guid = CType(NdBus.Tag.SIDArea, Guid)
                Dim GdSito As Guid = CType(NdBus.Tag.SIDSito, Guid)
                ' Building key, the fourth SID read for this node.
                Dim GdBuilding As Guid = CType(NdBus.Tag.SIDBuilding, Guid)

                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = False
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                End If

                If Not SwEsito Then Exit Select

                LngOpzioniStruttura = 0

                SwQueryMediana = False

                ' Start table for the building scope.
                StrQueryInterna = " from Buildings"
                ' Four key pairs link Buildings to Postazioni, organisation through building.
                StrQueryJoin = " inner join Postazioni"
                StrQueryJoin += "   on (Buildings.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrQueryJoin += "   and Buildings.SIDArea = Postazioni.SIDArea"
                StrQueryJoin += "   and Buildings.SIDSito = Postazioni.SIDSito"
                StrQueryJoin += "   and Buildings.SIDBuilding = Postazioni.SIDBuilding)"
                StrQueryJoin += " inner join Hardware"
                StrQueryJoin += "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StrQueryJoin += "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                StrQueryJoin += " inner join HardwareAmministratoriLocali"
                StrQueryJoin += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryJoin += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                ' The where clause pins the Buildings row through its keys.
                StrQueryMediana = " where Buildings.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrQueryMediana += "   and Buildings.SIDArea = '" & GdArea.ToString & "'"
                StrQueryMediana += "   and Buildings.SIDSito = '" & GdSito.ToString & "'"
                StrQueryMediana += "   and Buildings.SIDSito = '" & GdSito.ToString & "'"
                ' The building key ends the scope tests, ahead of the optional name filter.
                StrQueryMediana += "   and Buildings.SIDBuilding = '" & GdBuilding.ToString & "'"

                ' No exclusion clause follows in this branch, so hardware at
                ' GUID_POSTAZIONE_SCARICO_250 is listed when it sits at a workstation in this
                ' building.
                If Trim(StrStringaGenerica) <> "" Then
                    StrQueryMediana += "   and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                StrTagQueryFirstPart = " from Hardware"
                StrTagQuerySecondPart = " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                StrTagQuerySecondPart += " inner join Postazioni"
                StrTagQuerySecondPart += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrTagQuerySecondPart += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' The tag conditions test the same four keys on Postazioni instead of joining
                ' Buildings.
                StrTagQueryThirdPart = " and Postazioni.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDArea = '" & GdArea.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDSito = '" & GdSito.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDBuilding = '" & GdBuilding.ToString & "'"

                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_building & " " & NdBus.Text

                SwUsaDBWarehouse = False

                ' Only GdOrganizzazione travels as its own argument; the deeper keys reach the
                ' handler only inside the SQL text.
                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' Floor level: Piani is joined to Postazioni on five keys, down to SIDPiano.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_FLOOR
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                Dim GdArea As Guid = CType(NdBus.Tag.SIDArea, Guid)
                Dim GdSito As Guid = CType(NdBus.Tag.SIDSito, Guid)
                Dim GdBuilding As Guid = CType(NdBus.Tag.SIDBuilding, Guid)
                ' Floor key, the fifth SID read.
                Dim GdPiano As Guid = CType(NdBus.Tag.SIDPiano, Guid)

                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = False
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                End If

                If Not SwEsito Then Exit Select

                LngOpzioniStruttura = 0

                SwQueryMediana = False

                ' Piani is the start table; the rest of the chain matches the building branch.
                StrQueryInterna = " from Piani"
                ' Five key pairs, organisation through floor.
                StrQueryJoin = " inner join Postazioni"
                StrQueryJoin += "   on (Piani.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrQueryJoin += "   and Piani.SIDArea = Postazioni.SIDArea"
                StrQueryJoin += "   and Piani.SIDSito = Postazioni.SIDSito"
                StrQueryJoin += "   and Piani.SIDBuilding = Postazioni.SIDBuilding"
                StrQueryJoin += "   and Piani.SIDPiano = Postazioni.SIDPiano)"
                StrQueryJoin += " inner join Hardware"
                StrQueryJoin += "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StrQueryJoin += "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                StrQueryJoin += " inner join HardwareAmministratoriLocali"
                StrQueryJoin += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryJoin += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                ' The where clause pins the Piani row by its keys.
                StrQueryMediana = " where Piani.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrQueryMediana += "   and Piani.SIDArea = '" & GdArea.ToString & "'"
                StrQueryMediana += "   and Piani.SIDSito = '" & GdSito.ToString & "'"
                StrQueryMediana += "   and Piani.SIDSito = '" & GdSito.ToString & "'"
                StrQueryMediana += "   and Piani.SIDBuilding = '" & GdBuilding.ToString & "'"
                ' The floor key comes last among the scope tests.
                StrQueryMediana += "   and Piani.SIDPiano = '" & GdPiano.ToString & "'"

                If Trim(StrStringaGenerica) <> "" Then
                    ' The same LIKE condition appears in every branch. In the split layout it goes
                    ' into StrQueryMediana, and in the nested layout into StrQueryInterna.
                    StrQueryMediana += "   and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                StrTagQueryFirstPart = " from Hardware"
                StrTagQuerySecondPart = " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                StrTagQuerySecondPart += " inner join Postazioni"
                StrTagQuerySecondPart += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrTagQuerySecondPart += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Five Postazioni conditions restate the floor scope for the tag query.
                StrTagQueryThirdPart = " and Postazioni.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDArea = '" & GdArea.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDSito = '" & GdSito.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDBuilding = '" & GdBuilding.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDPiano = '" & GdPiano.ToString & "'"

                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_piano & " " & NdBus.Text

                SwUsaDBWarehouse = False

                ' Raised once, after every fragment for the floor is set.
                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' Room level: Rooms is joined to Postazioni on six keys, down to SIDRoom.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_ROOM
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                Dim GdArea As Guid = CType(NdBus.Tag.SIDArea, Guid)
                Dim GdSito As Guid = CType(NdBus.Tag.SIDSito, Guid)
                Dim GdBuilding As Guid = CType(NdBus.Tag.SIDBuilding, Guid)
                Dim GdPiano As Guid = CType(NdBus.Tag.SIDPiano, Guid)
                ' Room key; this node type needs six SIDs in all.
                Dim GdRoom As Guid = CType(NdBus.Tag.SIDRoom, Guid)

                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = False
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                End If

                If Not SwEsito Then Exit Select

                LngOpzioniStruttura = 0

                SwQueryMediana = False

                ' Rooms is the deepest location table and the start of this chain.
                StrQueryInterna = " from Rooms"
                ' Six key pairs, organisation through room.
                StrQueryJoin = " inner join Postazioni"
                StrQueryJoin += "   on (Rooms.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrQueryJoin += "   and Rooms.SIDArea = Postazioni.SIDArea"
                StrQueryJoin += "   and Rooms.SIDSito = Postazioni.SIDSito"
                StrQueryJoin += "   and Rooms.SIDBuilding = Postazioni.SIDBuilding"
                StrQueryJoin += "   and Rooms.SIDPiano = Postazioni.SIDPiano"
                StrQueryJoin += "   and Rooms.SIDRoom = Postazioni.SIDRoom)"
                StrQueryJoin += " inner join Hardware"
                StrQueryJoin += "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StrQueryJoin += "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                StrQueryJoin += " inner join HardwareAmministratoriLocali"
                StrQueryJoin += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryJoin += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                ' The where clause on Rooms uses the same keys as the join pairs above.
                StrQueryMediana = " where Rooms.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrQueryMediana += "   and Rooms.SIDArea = '" & GdArea.ToString & "'"
                StrQueryMediana += "   and Rooms.SIDSito = '" & GdSito.ToString & "'"
                StrQueryMediana += "   and Rooms.SIDSito = '" & GdSito.ToString & "'"
                StrQueryMediana += "   and Rooms.SIDBuilding = '" & GdBuilding.ToString & "'"
                StrQueryMediana += "   and Rooms.SIDPiano = '" & GdPiano.ToString & "'"
                ' The room key completes the scope tests.
                StrQueryMediana += "   and Rooms.SIDRoom = '" & GdRoom.ToString & "'"

                If Trim(StrStringaGenerica) <> "" Then
                    StrQueryMediana += "   and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                StrTagQueryFirstPart = " from Hardware"
                StrTagQuerySecondPart = " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                StrTagQuerySecondPart += " inner join Postazioni"
                StrTagQuerySecondPart += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrTagQuerySecondPart += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Six conditions on Postazioni mirror the Rooms where clause for the tag query.
                StrTagQueryThirdPart = " and Postazioni.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDArea = '" & GdArea.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDSito = '" & GdSito.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDBuilding = '" & GdBuilding.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDPiano = '" & GdPiano.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDRoom = '" & GdRoom.ToString & "'"

                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_room & " " & NdBus.Text

                SwUsaDBWarehouse = False

                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' Workstation level: starts directly from Postazioni with no location table joined.
            ' The where clause pins every key down to SIDPostazione.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_WORKSTATION
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                Dim GdArea As Guid = CType(NdBus.Tag.SIDArea, Guid)
                Dim GdSito As Guid = CType(NdBus.Tag.SIDSito, Guid)
                Dim GdBuilding As Guid = CType(NdBus.Tag.SIDBuilding, Guid)
                Dim GdPiano As Guid = CType(NdBus.Tag.SIDPiano, Guid)
                Dim GdRoom As Guid = CType(NdBus.Tag.SIDRoom, Guid)
                ' Workstation key, the seventh and last SID this branch reads.
                Dim GdPostazione As Guid = CType(NdBus.Tag.SIDPostazione, Guid)

                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = False
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                End If

                If Not SwEsito Then Exit Select

                LngOpzioniStruttura = 0

                SwQueryMediana = False

                ' No location table is joined, because Postazioni holds every key from
                ' organisation to room itself.
                StrQueryInterna = " from Postazioni"
                ' The chain shortens to Hardware and its administrator rows.
                StrQueryJoin = " inner join Hardware"
                StrQueryJoin += "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StrQueryJoin += "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                StrQueryJoin += " inner join HardwareAmministratoriLocali"
                StrQueryJoin += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryJoin += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                ' Every key of the node is tested on Postazioni, so a row matches only if all of
                ' them agree with the node.
                StrQueryMediana = " where Postazioni.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrQueryMediana += "   and Postazioni.SIDArea = '" & GdArea.ToString & "'"
                StrQueryMediana += "   and Postazioni.SIDSito = '" & GdSito.ToString & "'"
                StrQueryMediana += "   and Postazioni.SIDSito = '" & GdSito.ToString & "'"
                StrQueryMediana += "   and Postazioni.SIDBuilding = '" & GdBuilding.ToString & "'"
                StrQueryMediana += "   and Postazioni.SIDPiano = '" & GdPiano.ToString & "'"
                StrQueryMediana += "   and Postazioni.SIDRoom = '" & GdRoom.ToString & "'"
                ' The workstation key ends the scope tests.
                StrQueryMediana += "   and Postazioni.SIDPostazione = '" & GdPostazione.ToString & "'"

                If Trim(StrStringaGenerica) <> "" Then
                    StrQueryMediana += "   and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                StrTagQueryFirstPart = " from Hardware"
                StrTagQuerySecondPart = " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                StrTagQuerySecondPart += " inner join Postazioni"
                StrTagQuerySecondPart += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrTagQuerySecondPart += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' The tag conditions repeat the main where clause key for key, on the same table.
                StrTagQueryThirdPart = " and Postazioni.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDArea = '" & GdArea.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDSito = '" & GdSito.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDBuilding = '" & GdBuilding.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDPiano = '" & GdPiano.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDRoom = '" & GdRoom.ToString & "'"
                StrTagQueryThirdPart += " and Postazioni.SIDPostazione = '" & GdPostazione.ToString & "'"

                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_postazione & " " & NdBus.Text

                SwUsaDBWarehouse = False

                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' Single system: scoped by SIDHardware within the organisation. The workstation key is
            ' read only to set SwCercaStringaGenerica further down.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_SYSTEM
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                Dim GdPostazione As Guid = CType(NdBus.Tag.SIDPostazione, Guid)
                ' Hardware key; together with the organisation it forms the whole scope.
                Dim GdHardware As Guid = CType(NdBus.Tag.SIDHardware, Guid)

                ' The dialog result still decides SwEsito and the search string here. The flag
                ' value it leaves is overwritten further down.
                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = False
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                End If

                If Not SwEsito Then Exit Select

                LngOpzioniStruttura = 0

                SwQueryMediana = False

                ' Compares the string forms of the two values. The flag ends up True exactly when
                ' this node's SIDPostazione equals GUID_POSTAZIONE_SCARICO_250, whatever the
                ' dialog set.
                If GdPostazione.ToString = GUID_POSTAZIONE_SCARICO_250.ToString Then
                    SwCercaStringaGenerica = True
                Else
                    SwCercaStringaGenerica = False
                End If

                ' No exclusion clause is built in this case, so the single piece of hardware is
                ' listed whatever its SIDPostazione is.
                StrQueryInterna = " from Hardware"
                ' Hardware joins its administrator rows directly, with no workstation or location
                ' table.
                StrQueryJoin = " inner join HardwareAmministratoriLocali"
                StrQueryJoin += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryJoin += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                ' The where clause tests only the organisation and this hardware key.
                StrQueryMediana = " where Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrQueryMediana += "   and Hardware.SIDHardware = '" & GdHardware.ToString & "'"

                If Trim(StrStringaGenerica) <> "" Then
                    StrQueryMediana += "   and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                ' This tag query joins only Organizzazioni, so unlike the location branches it has
                ' no Postazioni columns.
                StrTagQueryFirstPart = " from Hardware"
                StrTagQuerySecondPart = " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The tag conditions filter Hardware directly, repeating the two scope keys.
                StrTagQueryThirdPart = " and Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and Hardware.SIDHardware = '" & GdHardware.ToString & "'"

                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_sistema & " " & NdBus.Text

                ' The only case that passes True.
                SwUsaDBWarehouse = True

                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' Service group: the scope comes from the
            ' SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware table, filtered on
            ' its SIDGruppoDiServizi column.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_SERVICE_GROUP
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                ' Service-group key, compared with the link table's SIDGruppoDiServizi.
                Dim GdGruppoDiServizi As Guid = CType(NdBus.Tag.SIDGruppoDiServizi, Guid)

                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = True
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                Else
                    ' The same yes/no prompt as in the organisation branch; its answer decides the
                    ' exclusion clause.
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaStringaGenerica = False
                    Else
                        SwCercaStringaGenerica = True
                    End If
                End If

                If Not SwEsito Then Exit Select

                ' The same clause as in the organisation branch, but here it ends up inside the
                ' innermost select rather than in StrQueryMediana.
                If Not SwCercaStringaGenerica Then
                    StrClausolaStringaAggiuntiva = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    StrClausolaStringaAggiuntiva = ""
                End If

                ' 1 goes with the self-contained form: StrQueryInterna holds the whole from clause
                ' as nested derived tables, and StrQueryJoin and StrQueryMediana are cleared
                ' below.
                LngOpzioniStruttura = 1

                SwQueryMediana = False

                ' The outer select fixes the eleven columns passed on. The innermost select
                ' computes the six Is columns through the dbo.FN scalar functions for each
                ' administrator row.
                StrQueryInterna = "  from (select SIDOrganizzazione, SIDHardware, NomeDominio, NomeUtente, AggiornamentoAutomatico, IsGlobalAdmin, IsLocalAdmin, IsAuthorizedGlobalAdmin,"
                StrQueryInterna += "          IsAuthorizedLocalAdmin, IsDisapprovedAdmin, IsAuthorizedAdmin"
                ' The inner select aliases each column, giving the outer select plain names to
                ' refer to.
                StrQueryInterna += "    from (select HardwareAmministratoriLocali.SIDOrganizzazione as SIDOrganizzazione,"
                StrQueryInterna += "            HardwareAmministratoriLocali.SIDHardware as SIDHardware,"
                StrQueryInterna += "            HardwareAmministratoriLocali.NomeDominio as NomeDominio,"
                StrQueryInterna += "            HardwareAmministratoriLocali.NomeUtente as NomeUtente,"
                StrQueryInterna += "            HardwareAmministratoriLocali.AggiornamentoAutomatico as AggiornamentoAutomatico,"
                ' The two global functions take organisation, domain and user. The other four also
                ' take SIDHardware.
                StrQueryInterna += "            dbo.FNIsGlobalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsGlobalAdmin,"
                StrQueryInterna += "            dbo.FNIsLocalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsLocalAdmin,"
                StrQueryInterna += "            dbo.FNIsAuthorizedGlobalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsAuthorizedGlobalAdmin,"
                StrQueryInterna += "            dbo.FNIsAuthorizedLocalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsAuthorizedLocalAdmin,"
                StrQueryInterna += "            dbo.FNIsDisapprovedAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsDisapprovedAdmin,"
                ' This is the last select item, so it carries no trailing comma before the from
                ' keyword.
                StrQueryInterna += "            dbo.FNIsAuthorizedAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsAuthorizedAdmin"
                ' Each matching row of this table yields its own copy of the hardware's
                ' administrator rows. For example, hardware with two rows here under the same
                ' SIDGruppoDiServizi gives every administrator twice.
                StrQueryInterna += "            from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                ' Hardware is joined both to reach the administrator rows and to give the
                ' exclusion clause its Hardware.SIDPostazione column.
                StrQueryInterna += "            inner join Hardware"
                StrQueryInterna += "              on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StrQueryInterna += "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                StrQueryInterna += "            inner join HardwareAmministratoriLocali"
                StrQueryInterna += "              on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryInterna += "              and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"
                ' Innermost where clause. Together with the name filter and the exclusion clause,
                ' it is the only filtering the main query has in this layout.
                StrQueryInterna += "            where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrQueryInterna += "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & GdGruppoDiServizi.ToString & "'"

                ' The name filter goes inside the innermost where clause, before any parenthesis
                ' is closed.
                If Trim(StrStringaGenerica) <> "" Then
                    ' The filter stays inside the innermost where clause, ahead of the closing
                    ' parenthesis added below.
                    StrQueryInterna += "             and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                ' Order matters here. The exclusion clause is appended before ")" closes the
                ' innermost select. Then "as QueryInterna)" closes the middle select and "as
                ' QueryMediana" names the outer derived table. Anything appended after this line
                ' falls outside the derived tables.
                StrQueryInterna = StrQueryInterna & StrClausolaStringaAggiuntiva & ")"
                StrQueryInterna += "          as QueryInterna)"
                StrQueryInterna += "    as QueryMediana"

                ' Both must be empty in this form, because the whole from clause is already in
                ' StrQueryInterna.
                StrQueryJoin = ""
                StrQueryMediana = ""

                ' The tag fragments restate the scope with plain joins and no derived tables.
                StrTagQueryFirstPart = " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                StrTagQuerySecondPart = " inner join Hardware"
                StrTagQuerySecondPart += "   on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StrTagQuerySecondPart += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                ' Unlike the location tag queries, this one also joins
                ' HardwareAmministratoriLocali.
                StrTagQuerySecondPart += " inner join HardwareAmministratoriLocali"
                StrTagQuerySecondPart += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrTagQuerySecondPart += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"
                ' Organizzazioni is joined last here, keeping the one join that every branch's tag
                ' query has.
                StrTagQuerySecondPart += " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Only the scope keys go here; the name filter and exclusion clause are not
                ' repeated.
                StrTagQueryThirdPart = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & GdGruppoDiServizi.ToString & "'"

                ' The title uses the service-group resource text followed by the node text.
                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_gruppo_di_servizi & " " & NdBus.Text

                SwUsaDBWarehouse = False

                ' In this branch the handler gets LngOpzioniStruttura 1 together with an empty
                ' StrQueryJoin and an empty StrQueryMediana.
                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' Enterprise service: same as the service-group case, with SIDServizioEnterprise added
            ' to the innermost where clause and to the tag conditions.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_ENTERPRISE_SERVICE
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                Dim GdGruppoDiServizi As Guid = CType(NdBus.Tag.SIDGruppoDiServizi, Guid)
                ' Enterprise-service key, the third test on the link table.
                Dim GdServizioEnterprise As Guid = CType(NdBus.Tag.SIDServizioEnterprise, Guid)

                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = True
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaStringaGenerica = False
                    Else
                        SwCercaStringaGenerica = True
                    End If
                End If

                If Not SwEsito Then Exit Select

                If Not SwCercaStringaGenerica Then
                    StrClausolaStringaAggiuntiva = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    StrClausolaStringaAggiuntiva = ""
                End If

                ' Nested layout again, so StrQueryJoin and StrQueryMediana are cleared below.
                LngOpzioniStruttura = 1

                SwQueryMediana = False

                ' Same nested layout as the service-group case; the closing parentheses below must
                ' stay after every condition.
                StrQueryInterna = "  from (select SIDOrganizzazione, SIDHardware, NomeDominio, NomeUtente, AggiornamentoAutomatico, IsGlobalAdmin, IsLocalAdmin, IsAuthorizedGlobalAdmin,"
                StrQueryInterna += "          IsAuthorizedLocalAdmin, IsDisapprovedAdmin, IsAuthorizedAdmin"
                StrQueryInterna += "    from (select HardwareAmministratoriLocali.SIDOrganizzazione as SIDOrganizzazione,"
                StrQueryInterna += "            HardwareAmministratoriLocali.SIDHardware as SIDHardware,"
                StrQueryInterna += "            HardwareAmministratoriLocali.NomeDominio as NomeDominio,"
                StrQueryInterna += "            HardwareAmministratoriLocali.NomeUtente as NomeUtente,"
                StrQueryInterna += "            HardwareAmministratoriLocali.AggiornamentoAutomatico as AggiornamentoAutomatico,"
                StrQueryInterna += "            dbo.FNIsGlobalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsGlobalAdmin,"
                StrQueryInterna += "            dbo.FNIsLocalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsLocalAdmin,"
                StrQueryInterna += "            dbo.FNIsAuthorizedGlobalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsAuthorizedGlobalAdmin,"
                StrQueryInterna += "            dbo.FNIsAuthorizedLocalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsAuthorizedLocalAdmin,"
                StrQueryInterna += "            dbo.FNIsDisapprovedAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsDisapprovedAdmin,"
                StrQueryInterna += "            dbo.FNIsAuthorizedAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsAuthorizedAdmin"
                ' Same link table; a row must match all three keys tested below.
                StrQueryInterna += "            from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                StrQueryInterna += "            inner join Hardware"
                StrQueryInterna += "              on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StrQueryInterna += "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                StrQueryInterna += "            inner join HardwareAmministratoriLocali"
                StrQueryInterna += "              on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryInterna += "              and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"
                StrQueryInterna += "            where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrQueryInterna += "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & GdGruppoDiServizi.ToString & "'"
                ' The enterprise-service test is the one addition to the service-group where
                ' clause.
                StrQueryInterna += "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & GdServizioEnterprise.ToString & "'"

                If Trim(StrStringaGenerica) <> "" Then
                    StrQueryInterna += "             and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                ' The clause comes first and the parenthesis second, exactly as in the
                ' service-group branch.
                StrQueryInterna = StrQueryInterna & StrClausolaStringaAggiuntiva & ")"
                StrQueryInterna += "          as QueryInterna)"
                StrQueryInterna += "    as QueryMediana"

                StrQueryJoin = ""
                StrQueryMediana = ""

                StrTagQueryFirstPart = " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                StrTagQuerySecondPart = " inner join Hardware"
                StrTagQuerySecondPart += "   on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StrTagQuerySecondPart += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                StrTagQuerySecondPart += " inner join HardwareAmministratoriLocali"
                StrTagQuerySecondPart += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrTagQuerySecondPart += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"
                StrTagQuerySecondPart += " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                StrTagQueryThirdPart = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & GdGruppoDiServizi.ToString & "'"
                ' The enterprise-service key also appears in the tag conditions, so both queries
                ' share the scope.
                StrTagQueryThirdPart += " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & GdServizioEnterprise.ToString & "'"

                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_servizio_enterprise & " " & NdBus.Text

                SwUsaDBWarehouse = False

                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' Object group: adds SIDGruppoDiOggetti as a fourth key on the same table, in both the
            ' innermost where clause and the tag conditions.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_OBJECT_GROUP
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                Dim GdGruppoDiServizi As Guid = CType(NdBus.Tag.SIDGruppoDiServizi, Guid)
                Dim GdServizioEnterprise As Guid = CType(NdBus.Tag.SIDServizioEnterprise, Guid)
                ' Object-group key, the fourth test on the link table.
                Dim GdGruppoDiOggetti As Guid = CType(NdBus.Tag.SIDGruppoDiOggetti, Guid)

                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = True
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaStringaGenerica = False
                    Else
                        SwCercaStringaGenerica = True
                    End If
                End If

                If Not SwEsito Then Exit Select

                If Not SwCercaStringaGenerica Then
                    StrClausolaStringaAggiuntiva = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    StrClausolaStringaAggiuntiva = ""
                End If

                LngOpzioniStruttura = 1

                SwQueryMediana = False

                ' Same nested layout again; only the where conditions differ.
                StrQueryInterna = "  from (select SIDOrganizzazione, SIDHardware, NomeDominio, NomeUtente, AggiornamentoAutomatico, IsGlobalAdmin, IsLocalAdmin, IsAuthorizedGlobalAdmin,"
                StrQueryInterna += "          IsAuthorizedLocalAdmin, IsDisapprovedAdmin, IsAuthorizedAdmin"
                StrQueryInterna += "    from (select HardwareAmministratoriLocali.SIDOrganizzazione as SIDOrganizzazione,"
                StrQueryInterna += "            HardwareAmministratoriLocali.SIDHardware as SIDHardware,"
                StrQueryInterna += "            HardwareAmministratoriLocali.NomeDominio as NomeDominio,"
                StrQueryInterna += "            HardwareAmministratoriLocali.NomeUtente as NomeUtente,"
                StrQueryInterna += "            HardwareAmministratoriLocali.AggiornamentoAutomatico as AggiornamentoAutomatico,"
                StrQueryInterna += "            dbo.FNIsGlobalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsGlobalAdmin,"
                StrQueryInterna += "            dbo.FNIsLocalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsLocalAdmin,"
                StrQueryInterna += "            dbo.FNIsAuthorizedGlobalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsAuthorizedGlobalAdmin,"
                StrQueryInterna += "            dbo.FNIsAuthorizedLocalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsAuthorizedLocalAdmin,"
                StrQueryInterna += "            dbo.FNIsDisapprovedAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsDisapprovedAdmin,"
                StrQueryInterna += "            dbo.FNIsAuthorizedAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsAuthorizedAdmin"
                StrQueryInterna += "            from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                StrQueryInterna += "            inner join Hardware"
                StrQueryInterna += "              on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StrQueryInterna += "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                StrQueryInterna += "            inner join HardwareAmministratoriLocali"
                StrQueryInterna += "              on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryInterna += "              and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"
                StrQueryInterna += "            where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrQueryInterna += "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & GdGruppoDiServizi.ToString & "'"
                StrQueryInterna += "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & GdServizioEnterprise.ToString & "'"
                ' The object-group test is the one addition over the enterprise-service branch.
                StrQueryInterna += "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & GdGruppoDiOggetti.ToString & "'"

                If Trim(StrStringaGenerica) <> "" Then
                    StrQueryInterna += "             and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                StrQueryInterna = StrQueryInterna & StrClausolaStringaAggiuntiva & ")"
                StrQueryInterna += "          as QueryInterna)"
                StrQueryInterna += "    as QueryMediana"

                StrQueryJoin = ""
                StrQueryMediana = ""

                StrTagQueryFirstPart = " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                StrTagQuerySecondPart = " inner join Hardware"
                StrTagQuerySecondPart += "   on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StrTagQuerySecondPart += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                StrTagQuerySecondPart += " inner join HardwareAmministratoriLocali"
                StrTagQuerySecondPart += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrTagQuerySecondPart += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"
                StrTagQuerySecondPart += " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                StrTagQueryThirdPart = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & GdGruppoDiServizi.ToString & "'"
                StrTagQueryThirdPart += " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & GdServizioEnterprise.ToString & "'"
                ' Fourth link-table condition of the tag query.
                StrTagQueryThirdPart += " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & GdGruppoDiOggetti.ToString & "'"

                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_gruppo_di_oggetti & " " & NdBus.Text

                SwUsaDBWarehouse = False

                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' Hardware type: filters Hardware columns directly with no location join. Hardware at
            ' any SIDPostazione qualifies unless the exclusion clause removes it.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_HARDWARE_TYPE
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                ' Hardware-type key, tested directly on Hardware.SIDTipoHardware.
                Dim GdTipoHardware As Guid = CType(NdBus.Tag.SIDTipoHardware, Guid)

                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = True
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaStringaGenerica = False
                    Else
                        SwCercaStringaGenerica = True
                    End If
                End If

                If Not SwEsito Then Exit Select

                If Not SwCercaStringaGenerica Then
                    StrClausolaStringaAggiuntiva = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    StrClausolaStringaAggiuntiva = ""
                End If

                ' Back to the split layout: a Hardware start table, one join and a separate where
                ' clause.
                LngOpzioniStruttura = 0

                SwQueryMediana = False

                ' Hardware is the start table and is joined straight to its administrator rows.
                StrQueryInterna = " from Hardware"
                ' Each administrator row of a matching Hardware row gives one result row; hardware
                ' with no administrator rows is absent because the join is inner.
                StrQueryJoin = " inner join HardwareAmministratoriLocali"
                StrQueryJoin += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryJoin += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                ' Organisation and hardware type are the whole scope; no location key is tested.
                StrQueryMediana = " where Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrQueryMediana += "   and Hardware.SIDTipoHardware = '" & GdTipoHardware.ToString & "'"

                If Trim(StrStringaGenerica) <> "" Then
                    StrQueryMediana += "   and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                ' Appended after the optional name filter. Both are joined with " and ", so their
                ' order does not change the result.
                StrQueryMediana += StrClausolaStringaAggiuntiva

                StrTagQueryFirstPart = " from Hardware"
                ' In this branch Organizzazioni is the tag query's only join.
                StrTagQuerySecondPart = " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The tag conditions restate only the scope; neither the name filter nor the
                ' exclusion clause is repeated.
                StrTagQueryThirdPart = " and Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and Hardware.SIDTipoHardware = '" & GdTipoHardware.ToString & "'"

                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_tipo_hardware & " " & NdBus.Text

                SwUsaDBWarehouse = False

                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' Manufacturer: SIDTipoHardware stays in the filter alongside SIDProduttoreHardware,
            ' so the node lists one manufacturer within one hardware type.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_HARDWARE_MANUFACTURER
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                Dim GdTipoHardware As Guid = CType(NdBus.Tag.SIDTipoHardware, Guid)
                ' Manufacturer key, added to the type key rather than replacing it.
                Dim GdProduttoreHardware As Guid = CType(NdBus.Tag.SIDProduttoreHardware, Guid)

                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = True
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaStringaGenerica = False
                    Else
                        SwCercaStringaGenerica = True
                    End If
                End If

                If Not SwEsito Then Exit Select

                If Not SwCercaStringaGenerica Then
                    StrClausolaStringaAggiuntiva = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    StrClausolaStringaAggiuntiva = ""
                End If

                LngOpzioniStruttura = 0

                SwQueryMediana = False

                StrQueryInterna = " from Hardware"
                StrQueryJoin = " inner join HardwareAmministratoriLocali"
                StrQueryJoin += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryJoin += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                ' Example: a manufacturer node tests three keys, so hardware from that
                ' manufacturer filed under another type is left out.
                StrQueryMediana = " where Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrQueryMediana += "   and Hardware.SIDTipoHardware = '" & GdTipoHardware.ToString & "'"
                ' Manufacturer test; a row must also pass the type test above.
                StrQueryMediana += "   and Hardware.SIDProduttoreHardware = '" & GdProduttoreHardware.ToString & "'"

                If Trim(StrStringaGenerica) <> "" Then
                    StrQueryMediana += "   and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                ' The exclusion clause comes last, as in the hardware-type branch.
                StrQueryMediana += StrClausolaStringaAggiuntiva

                StrTagQueryFirstPart = " from Hardware"
                StrTagQuerySecondPart = " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                StrTagQueryThirdPart = " and Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and Hardware.SIDTipoHardware = '" & GdTipoHardware.ToString & "'"
                ' The tag conditions keep both type and manufacturer, matching the main where
                ' clause.
                StrTagQueryThirdPart += " and Hardware.SIDProduttoreHardware = '" & GdProduttoreHardware.ToString & "'"

                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_produttore_hardware & " " & NdBus.Text

                SwUsaDBWarehouse = False

                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' Model: type, manufacturer and model must all match.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_HARDWARE_MODEL
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                Dim GdTipoHardware As Guid = CType(NdBus.Tag.SIDTipoHardware, Guid)
                Dim GdProduttoreHardware As Guid = CType(NdBus.Tag.SIDProduttoreHardware, Guid)
                ' Model key, the third hardware key read.
                Dim GdModelloHardware As Guid = CType(NdBus.Tag.SIDModelloHardware, Guid)

                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = True
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaStringaGenerica = False
                    Else
                        SwCercaStringaGenerica = True
                    End If
                End If

                If Not SwEsito Then Exit Select

                If Not SwCercaStringaGenerica Then
                    StrClausolaStringaAggiuntiva = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    StrClausolaStringaAggiuntiva = ""
                End If

                LngOpzioniStruttura = 0

                SwQueryMediana = False

                StrQueryInterna = " from Hardware"
                StrQueryJoin = " inner join HardwareAmministratoriLocali"
                StrQueryJoin += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryJoin += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                StrQueryMediana = " where Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrQueryMediana += "   and Hardware.SIDTipoHardware = '" & GdTipoHardware.ToString & "'"
                StrQueryMediana += "   and Hardware.SIDProduttoreHardware = '" & GdProduttoreHardware.ToString & "'"
                ' The model test closes the scope before the name filter and the exclusion clause.
                StrQueryMediana += "   and Hardware.SIDModelloHardware = '" & GdModelloHardware.ToString & "'"

                If Trim(StrStringaGenerica) <> "" Then
                    StrQueryMediana += "   and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                StrQueryMediana += StrClausolaStringaAggiuntiva

                StrTagQueryFirstPart = " from Hardware"
                StrTagQuerySecondPart = " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                StrTagQueryThirdPart = " and Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and Hardware.SIDTipoHardware = '" & GdTipoHardware.ToString & "'"
                StrTagQueryThirdPart += " and Hardware.SIDProduttoreHardware = '" & GdProduttoreHardware.ToString & "'"
                StrTagQueryThirdPart += " and Hardware.SIDModelloHardware = '" & GdModelloHardware.ToString & "'"

                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_modello_hardware & " " & NdBus.Text

                SwUsaDBWarehouse = False

                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' Supplier: filters Hardware.SIDFornitore within the organisation, using the same
            ' prompt and exclusion pattern as the hardware-type case.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_SUPPLIER
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                ' Supplier key, tested on Hardware.SIDFornitore.
                Dim GdFornitore As Guid = CType(NdBus.Tag.SIDFornitore, Guid)

                ' modifiche del 23-09-2013
                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = True
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaStringaGenerica = False
                    Else
                        SwCercaStringaGenerica = True
                    End If
                End If

                If Not SwEsito Then Exit Select

                If Not SwCercaStringaGenerica Then
                    StrClausolaStringaAggiuntiva = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    StrClausolaStringaAggiuntiva = ""
                End If

                ' modifiche del 19-09-2013
                LngOpzioniStruttura = 0

                SwQueryMediana = False

                StrQueryInterna = " from Hardware"
                StrQueryJoin = " inner join HardwareAmministratoriLocali"
                StrQueryJoin += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryJoin += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                StrQueryMediana = " where Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                ' Supplier test; unlike the manufacturer branch, no type key is added.
                StrQueryMediana += "   and Hardware.SIDFornitore = '" & GdFornitore.ToString & "'"

                ' modifiche del 16-09-2013
                If Trim(StrStringaGenerica) <> "" Then
                    StrQueryMediana += "   and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                StrQueryMediana += StrClausolaStringaAggiuntiva

                StrTagQueryFirstPart = " from Hardware"
                StrTagQuerySecondPart = " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                StrTagQueryThirdPart = " and Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and Hardware.SIDFornitore = '" & GdFornitore.ToString & "'"

                ' modifiche del 13-09-2013
                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_fornitore & " " & NdBus.Text

                ' modifiche del 03-10-2013
                SwUsaDBWarehouse = False

                ' modifiche del 25-11-2013
                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' First-level cost centre: only SIDCentroCosto is compared, so hardware matches
            ' whatever its SIDCentroSubCosto and SIDCentroSubSubCosto hold.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_CC_LEVEL_1
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                ' First-level cost-centre key.
                Dim GdCentroCosto As Guid = CType(NdBus.Tag.SIDCentroCosto, Guid)

                ' modifiche del 23-09-2013
                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = True
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaStringaGenerica = False
                    Else
                        SwCercaStringaGenerica = True
                    End If
                End If

                If Not SwEsito Then Exit Select

                If Not SwCercaStringaGenerica Then
                    StrClausolaStringaAggiuntiva = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    StrClausolaStringaAggiuntiva = ""
                End If

                ' modifiche del 19-09-2013
                LngOpzioniStruttura = 0

                SwQueryMediana = False

                StrQueryInterna = " from Hardware"
                StrQueryJoin = " inner join HardwareAmministratoriLocali"
                StrQueryJoin += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryJoin += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                StrQueryMediana = " where Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrQueryMediana += "   and Hardware.SIDCentroCosto = '" & GdCentroCosto.ToString & "'"

                ' modifiche del 16-09-2013
                If Trim(StrStringaGenerica) <> "" Then
                    StrQueryMediana += "   and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                StrQueryMediana += StrClausolaStringaAggiuntiva

                StrTagQueryFirstPart = " from Hardware"
                StrTagQuerySecondPart = " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                StrTagQueryThirdPart = " and Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and Hardware.SIDCentroCosto = '" & GdCentroCosto.ToString & "'"

                ' modifiche del 13-09-2013
                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_centro_di_costo_di_primo_livello & " " & NdBus.Text

                ' modifiche del 03-10-2013
                SwUsaDBWarehouse = False

                ' modifiche del 25-11-2013
                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' Second level: SIDCentroCosto and SIDCentroSubCosto must both match.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_CC_LEVEL_2
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                Dim GdCentroCosto As Guid = CType(NdBus.Tag.SIDCentroCosto, Guid)
                ' Second-level key, read together with the first-level key.
                Dim GdCentroSubCosto As Guid = CType(NdBus.Tag.SIDCentroSubCosto, Guid)

                ' modifiche del 23-09-2013
                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = True
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaStringaGenerica = False
                    Else
                        SwCercaStringaGenerica = True
                    End If
                End If

                If Not SwEsito Then Exit Select

                If Not SwCercaStringaGenerica Then
                    StrClausolaStringaAggiuntiva = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    StrClausolaStringaAggiuntiva = ""
                End If

                ' modifiche del 19-09-2013
                LngOpzioniStruttura = 0

                SwQueryMediana = False

                StrQueryInterna = " from Hardware"
                StrQueryJoin = " inner join HardwareAmministratoriLocali"
                StrQueryJoin += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryJoin += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                StrQueryMediana = " where Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrQueryMediana += "   and Hardware.SIDCentroCosto = '" & GdCentroCosto.ToString & "'"
                ' Example: hardware with the selected SIDCentroCosto but a different
                ' SIDCentroSubCosto is left out.
                StrQueryMediana += "   and Hardware.SIDCentroSubCosto = '" & GdCentroSubCosto.ToString & "'"

                ' modifiche del 16-09-2013
                If Trim(StrStringaGenerica) <> "" Then
                    StrQueryMediana += "   and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                StrQueryMediana += StrClausolaStringaAggiuntiva

                StrTagQueryFirstPart = " from Hardware"
                StrTagQuerySecondPart = " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                StrTagQueryThirdPart = " and Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and Hardware.SIDCentroCosto = '" & GdCentroCosto.ToString & "'"
                StrTagQueryThirdPart += " and Hardware.SIDCentroSubCosto = '" & GdCentroSubCosto.ToString & "'"

                ' modifiche del 13-09-2013
                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_centro_di_costo_di_secondo_livello & " " & NdBus.Text

                ' modifiche del 03-10-2013
                SwUsaDBWarehouse = False

                ' modifiche del 25-11-2013
                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' Third level: all three cost-centre keys must match.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_CC_LEVEL_3
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                Dim GdCentroCosto As Guid = CType(NdBus.Tag.SIDCentroCosto, Guid)
                Dim GdCentroSubCosto As Guid = CType(NdBus.Tag.SIDCentroSubCosto, Guid)
                ' Third-level key; all three levels come from the same Tag.
                Dim GdCentroSubSubCosto As Guid = CType(NdBus.Tag.SIDCentroSubSubCosto, Guid)

                ' modifiche del 23-09-2013
                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = True
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaStringaGenerica = False
                    Else
                        SwCercaStringaGenerica = True
                    End If
                End If

                If Not SwEsito Then Exit Select

                If Not SwCercaStringaGenerica Then
                    StrClausolaStringaAggiuntiva = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    StrClausolaStringaAggiuntiva = ""
                End If

                ' modifiche del 19-09-2013
                LngOpzioniStruttura = 0

                SwQueryMediana = False

                StrQueryInterna = " from Hardware"
                StrQueryJoin = " inner join HardwareAmministratoriLocali"
                StrQueryJoin += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryJoin += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                StrQueryMediana = " where Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrQueryMediana += "   and Hardware.SIDCentroCosto = '" & GdCentroCosto.ToString & "'"
                StrQueryMediana += "   and Hardware.SIDCentroSubCosto = '" & GdCentroSubCosto.ToString & "'"
                ' Third-level test; each cost-centre level adds one condition.
                StrQueryMediana += "   and Hardware.SIDCentroSubSubCosto = '" & GdCentroSubSubCosto.ToString & "'"

                ' modifiche del 16-09-2013
                If Trim(StrStringaGenerica) <> "" Then
                    StrQueryMediana += "   and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                StrQueryMediana += StrClausolaStringaAggiuntiva

                StrTagQueryFirstPart = " from Hardware"
                StrTagQuerySecondPart = " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                StrTagQueryThirdPart = " and Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and Hardware.SIDCentroCosto = '" & GdCentroCosto.ToString & "'"
                StrTagQueryThirdPart += " and Hardware.SIDCentroSubCosto = '" & GdCentroSubCosto.ToString & "'"
                StrTagQueryThirdPart += " and Hardware.SIDCentroSubSubCosto = '" & GdCentroSubSubCosto.ToString & "'"

                ' modifiche del 13-09-2013
                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_centro_di_costo_di_terzo_livello & " " & NdBus.Text

                ' modifiche del 03-10-2013
                SwUsaDBWarehouse = False

                ' modifiche del 25-11-2013
                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' User field 1: filters Hardware.SIDFlag1Hardware. User fields 2 and 3 follow the same
            ' pattern on their own columns.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_USER_FIELD_1
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                ' User-field 1 key.
                Dim GdFlag1Hardware As Guid = CType(NdBus.Tag.SIDFlag1Hardware, Guid)

                ' modifiche del 23-09-2013
                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = True
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaStringaGenerica = False
                    Else
                        SwCercaStringaGenerica = True
                    End If
                End If

                If Not SwEsito Then Exit Select

                If Not SwCercaStringaGenerica Then
                    StrClausolaStringaAggiuntiva = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    StrClausolaStringaAggiuntiva = ""
                End If

                ' modifiche del 19-09-2013
                LngOpzioniStruttura = 0

                SwQueryMediana = False

                StrQueryInterna = " from Hardware"
                StrQueryJoin = " inner join HardwareAmministratoriLocali"
                StrQueryJoin += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryJoin += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                ' Same layout as the cost-centre branches, with the user-field key in place of the
                ' cost-centre keys.
                StrQueryMediana = " where Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                ' Only user field 1 is tested.
                StrQueryMediana += "   and Hardware.SIDFlag1Hardware = '" & GdFlag1Hardware.ToString & "'"

                ' modifiche del 16-09-2013
                If Trim(StrStringaGenerica) <> "" Then
                    StrQueryMediana += "   and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                StrQueryMediana += StrClausolaStringaAggiuntiva

                StrTagQueryFirstPart = " from Hardware"
                StrTagQuerySecondPart = " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                StrTagQueryThirdPart = " and Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and Hardware.SIDFlag1Hardware = '" & GdFlag1Hardware.ToString & "'"

                ' modifiche del 13-09-2013
                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_Flag1 & " " & NdBus.Text

                ' modifiche del 03-10-2013
                SwUsaDBWarehouse = False

                ' modifiche del 25-11-2013
                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' User field 2: filters Hardware.SIDFlag2Hardware within the organisation.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_USER_FIELD_2
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                ' User-field 2 key.
                Dim GdFlag2Hardware As Guid = CType(NdBus.Tag.SIDFlag2Hardware, Guid)

                ' modifiche del 23-09-2013
                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = True
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaStringaGenerica = False
                    Else
                        SwCercaStringaGenerica = True
                    End If
                End If

                If Not SwEsito Then Exit Select

                If Not SwCercaStringaGenerica Then
                    StrClausolaStringaAggiuntiva = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    StrClausolaStringaAggiuntiva = ""
                End If

                ' modifiche del 19-09-2013
                LngOpzioniStruttura = 0

                SwQueryMediana = False

                StrQueryInterna = " from Hardware"
                StrQueryJoin = " inner join HardwareAmministratoriLocali"
                StrQueryJoin += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryJoin += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                ' StrQueryMediana is still "" at this point, set at declaration and not touched
                ' earlier in this branch. So += here starts the where clause just as = does in the
                ' other cases.
                StrQueryMediana += " where Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrQueryMediana += "   and Hardware.SIDFlag2Hardware = '" & GdFlag2Hardware.ToString & "'"

                ' modifiche del 16-09-2013
                If Trim(StrStringaGenerica) <> "" Then
                    StrQueryMediana += "   and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                StrQueryMediana += StrClausolaStringaAggiuntiva

                StrTagQueryFirstPart = " from Hardware"
                StrTagQuerySecondPart = " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                StrTagQueryThirdPart = " and Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and Hardware.SIDFlag2Hardware = '" & GdFlag2Hardware.ToString & "'"

                ' modifiche del 13-09-2013
                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_Flag2 & " " & NdBus.Text

                ' modifiche del 03-10-2013
                SwUsaDBWarehouse = False

                ' modifiche del 25-11-2013
                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

            ' User field 3: filters Hardware.SIDFlag3Hardware within the organisation.
            Case TipoNodoAlberoStruttura.NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_USER_FIELD_3
                Dim GdOrganizzazione As Guid = CType(NdBus.Tag.SIDOrganizzazione, Guid)
                Dim GdFlag3Hardware As Guid = CType(NdBus.Tag.SIDFlag3Hardware, Guid)

                ' modifiche del 23-09-2013
                If SwCercaStringaAggiuntiva Then
                    Dim FrmCercaC As New FormCercaElementi

                    SwCercaStringaGenerica = True
                    SwEsito = FrmCercaC.ShowDialogConDati(StrStringaGenerica, SwCercaStringaGenerica)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        SwCercaStringaGenerica = False
                    Else
                        SwCercaStringaGenerica = True
                    End If
                End If

                If Not SwEsito Then Exit Select

                If Not SwCercaStringaGenerica Then
                    StrClausolaStringaAggiuntiva = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    StrClausolaStringaAggiuntiva = ""
                End If

                ' modifiche del 19-09-2013
                LngOpzioniStruttura = 0

                SwQueryMediana = False

                StrQueryInterna = " from Hardware"
                StrQueryJoin = " inner join HardwareAmministratoriLocali"
                StrQueryJoin += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                StrQueryJoin += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                StrQueryMediana = " where Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                ' Field 3 test; fields 1 and 2 are not compared.
                StrQueryMediana += "   and Hardware.SIDFlag3Hardware = '" & GdFlag3Hardware.ToString & "'"

                ' modifiche del 16-09-2013
                If Trim(StrStringaGenerica) <> "" Then
                    StrQueryMediana += "   and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) like '%" & Replace(UCase(Trim(StrStringaGenerica)), "'", "''") & "%'"
                End If

                StrQueryMediana += StrClausolaStringaAggiuntiva

                StrTagQueryFirstPart = " from Hardware"
                StrTagQuerySecondPart = " inner join Organizzazioni"
                StrTagQuerySecondPart += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                StrTagQueryThirdPart = " and Hardware.SIDOrganizzazione = '" & GdOrganizzazione.ToString & "'"
                StrTagQueryThirdPart += " and Hardware.SIDFlag3Hardware = '" & GdFlag3Hardware.ToString & "'"

                ' modifiche del 13-09-2013
                StrTitoloSottofinestra = My.Resources.Elenco_amministratori_locali_per_Flag3 & " " & NdBus.Text

                ' modifiche del 03-10-2013
                SwUsaDBWarehouse = False

                ' modifiche del 25-11-2013
                RaiseEvent RichiestaQueryElencoAmministratoriLocali350(LngOpzioniStruttura,
                  StrNomeServer, StrNomeDataBase,
                  ConnectionTimeOut_internal,
                  GdOrganizzazione, GUID_NULLO, SwQueryMediana,
                  StrQueryInterna, StrQueryJoin, StrQueryMediana, StrTitoloSottofinestra,
                  SwCercaStringaGenerica, SwUsaDBWarehouse,
                  StrTagQueryFirstPart, StrTagQuerySecondPart, StrTagQueryThirdPart)

        End Select

    End Sub

#End Region

End Class

' Turns the node selected in the Albero tree into two SQL texts and hands them on through
' RichiestaQueryElencoSoftwareSistemiOperativi250. The first is a grouped list of operating
' systems with a device count per row; the second counts the rows of that list. Control runs from
' the node's Tag, which supplies the server, the database and every identifier, through a
' confirmation prompt, then into one Select Case branch per node kind. Each branch fills the list
' and count queries, an extra filter called Condition, and a title. Location kinds join Hardware
' to Postazioni, and service group kinds go through a link table using nested derived tables.
' Supplier, hardware catalogue, cost centre and flag kinds read Hardware alone, and nothing is run
' against the database here.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "STEP 250"

#Region "Elenchi"

    ' In questo modo si stabilisce il TIPO del dato che conterrà il messaggio da passare all'evento.

#Region "Sistemi Operativi"

    ''' <summary>
    ''' Builds the grouped operating system list for the node selected in Albero and hands it on
    ''' through RichiestaQueryElencoSoftwareSistemiOperativi250. Nothing is run against the database
    ''' here. The user is first asked whether to go on, and most node kinds also ask about
    ''' decommissioned devices. Answering No to the first question ends the routine without raising
    ''' the event.
    ''' </summary>
    Private Sub EnumeraSistemiOperativi250()
        ' Questa routine viene utilizzata per enumerare i record della tabella dei Sistemi Operativi
        ' per cui viene richiamata direttamente dalla chiamata della funzione.
        Dim NomeServer As String = ""
        ' Overwritten from the node's Tag below and passed to the event unchanged. No query built
        ' in this routine names the database, so the target database depends only on the selected
        ' node's Tag.
        Dim NomeDataBase As String = ""
        ' Starts at 0, the value every branch except the three service group ones assigns. The raw
        ' numbers 0 and 1 are written directly in each case, not taken from named members of
        ' TipoQueryHardwareSoftwareServizi.
        Dim TipoRichiestaQuery As LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi = 0
        ' Each identifier below is copied from a member of the same name on the node's Tag, except
        ' the three flags, whose Tag members carry a Hardware suffix that the local names drop.
        Dim SIDOrganizzazione As Guid
        Dim SIDGruppoDiServizi As Guid
        Dim SIDServizioEnterprise As Guid
        Dim SIDGruppoDiOggetti As Guid
        ' Used only by the location cases from area down to station, where it is compared with
        ' Postazioni.SIDArea rather than with any column of Hardware.
        Dim SIDArea As Guid
        Dim SIDSito As Guid
        Dim SIDBuilding As Guid
        Dim SIDPiano As Guid
        Dim SIDRoom As Guid
        Dim SIDPostazione As Guid
        ' Used only by the supplier case, where it is compared with Hardware.SIDFornitore on the
        ' device row itself.
        Dim SIDFornitore As Guid
        ' Shared by the hardware type, producer and model cases. The producer and model cases keep
        ' testing it, so they only match devices of the type stored on the node.
        Dim SIDTipoHardware As Guid
        Dim SIDProduttoreHardware As Guid
        Dim SIDModelloHardware As Guid
        Dim SIDHardware As Guid
        ' The first cost centre level. All three cost centre cases test it, and the deeper levels
        ' add the sub-centre and then the sub-sub-centre alongside it.
        Dim SIDCentroCosto As Guid
        Dim SIDCentroSubCosto As Guid
        Dim SIDCentroSubSubCosto As Guid
        ' The three flag identifiers are each used by exactly one flag case. Each is compared with
        ' the Hardware column of the same numbered flag.
        Dim SIDFlag1 As Guid
        Dim SIDFlag2 As Guid
        Dim SIDFlag3 As Guid
        ' Holds the node kind read from the Tag, which picks the branch of the Select Case. In
        ' Visual Basic, assigning Nothing to an enum variable gives the enum's zero value.
        Dim TipoNodoAlberleroClientePadre As TipoNodoAlberoStruttura = Nothing
        ' Join fragment appended to both the list and the count query in the organization and
        ' location cases. The Hardware-only cases never append it, and the service group cases
        ' write their join inline.
        Dim Select_Sql_Select_Inner_Condizione As String = ""
        ' The TreeNode created by New here is replaced by the selected node before any member of
        ' NodoCorrente is read.
        Dim NodoCorrente As New TreeNode
        ' Declared with no initial value, so it stays Nothing when the node kind matches none of
        ' the cases. The test just before RaiseEvent relies on that to skip the event.
        Dim QuerySelect As String
        ' The title passed with the queries. Every case builds it the same way: a localized
        ' resource string, one space, then the label of the selected node.
        Dim NomeQuery As String
        ' Holds a query whose result is the number of rows QuerySelect returns, not the number of
        ' devices. It has to repeat the same join, filters and grouping as the list query.
        Dim QueryRecordCount As String
        ' Holds the WHERE clause text, beginning with " where". Every predicate added after the
        ' first begins with a space and "and", so predicates can be appended in any order.
        Dim Where As String
        ' GroupBy and OrderBy name the same four columns in the same order. Every non-aggregated
        ' column in the select list must appear in GroupBy, or the database rejects the query.
        Dim GroupBy As String
        Dim OrderBy As String
        ' Condition is qualified differently by case: on Hardware for supplier, catalogue, cost
        ' centre and flag nodes; on Postazioni for locations; and on the link table for service
        ' groups. It is passed to the event separately from the two queries.
        Dim Condition As String
        ' Decommission filter text. It is set only by the cases that ask the second question. The
        ' location cases from area down neither set it nor read it.
        Dim ConditionPostazioni As String
        ' Stays False for the location cases, which never ask about decommissioned devices.
        Dim EscludiElementiScaricati As Boolean = False

        ' Facendo questi controlli eccoci posizionati sulla riga di dati che estraggo in varie parti della routine.
        Application.DoEvents()
        ' A node must be selected; with none, NodoCorrente is Nothing and the next line throws.
        ' The node's Tag must carry every member read below, because they are resolved at run time
        ' against an Object.
        NodoCorrente = Albero.SelectedNode()
        ' Every identifier below is read for every node kind, although each case uses only the
        ' levels of its own branch of the tree.
        TipoNodoAlberleroClientePadre = NodoCorrente.Tag.TipoNodo
        ' Server and database come from the node's Tag rather than from the control. They are only
        ' carried through to the event and play no part in building the SQL.
        NomeServer = NodoCorrente.Tag.NomeServer()
        NomeDataBase = NodoCorrente.Tag.NomeDataBase()
        ' Read through late binding and converted to Version. If the Tag's value cannot be
        ' converted, the exception is thrown here, before the user sees any prompt.
        Dim VersioneDB As Version = NodoCorrente.Tag.VersioneDatabase()
        ' The organization identifier appears in the filter of every branch. It is also passed to
        ' the event as its own argument, next to the queries that already contain it.
        SIDOrganizzazione = NodoCorrente.Tag.SIDOrganizzazione
        SIDArea = NodoCorrente.Tag.SIDArea
        SIDSito = NodoCorrente.Tag.SIDSito
        SIDBuilding = NodoCorrente.Tag.SIDBuilding
        SIDPiano = NodoCorrente.Tag.SIDPiano
        SIDRoom = NodoCorrente.Tag.SIDRoom
        SIDPostazione = NodoCorrente.Tag.SIDPostazione
        SIDHardware = NodoCorrente.Tag.SIDHardware
        SIDGruppoDiServizi = NodoCorrente.Tag.SIDGruppoDiServizi
        SIDServizioEnterprise = NodoCorrente.Tag.SIDServizioEnterprise
        SIDGruppoDiOggetti = NodoCorrente.Tag.SIDGruppoDiOggetti
        SIDFornitore = NodoCorrente.Tag.SIDFornitore
        SIDTipoHardware = NodoCorrente.Tag.SIDTipoHardware
        SIDProduttoreHardware = NodoCorrente.Tag.SIDProduttoreHardware
        SIDModelloHardware = NodoCorrente.Tag.SIDModelloHardware
        SIDCentroCosto = NodoCorrente.Tag.SIDCentroCosto
        SIDCentroSubCosto = NodoCorrente.Tag.SIDCentroSubCosto
        SIDCentroSubSubCosto = NodoCorrente.Tag.SIDCentroSubSubCosto
        ' The Tag members are SIDFlag1Hardware to SIDFlag3Hardware. The queries compare the local
        ' values with Hardware columns of those same names.
        SIDFlag1 = NodoCorrente.Tag.SIDFlag1Hardware
        SIDFlag2 = NodoCorrente.Tag.SIDFlag2Hardware
        SIDFlag3 = NodoCorrente.Tag.SIDFlag3Hardware

        ' This first Yes/No guards the whole routine. On No the queries are not built and nothing
        ' is raised.
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' Each case sets the five values the event needs: TipoRichiestaQuery, QuerySelect,
            ' QueryRecordCount, Condition and NomeQuery. Condition holds the same filters as the
            ' WHERE clause, each starting with " and", so it can only follow an existing
            ' predicate. The non-blank name test is never part of it.
            Select Case TipoNodoAlberleroClientePadre
                ' Organization level. It keeps the Postazioni join of the location cases, but it
                ' tests the organization on Hardware and asks about decommissioned devices, which
                ' the deeper location levels do not do.
                Case TipoNodoAlberoStruttura.FolderelencosistemioperativiXORGANIZZAZIONE_250
                    ' 0 is used for the single-level grouped queries. 1 is used only for the three
                    ' service group cases, whose queries are built from nested derived tables.
                    TipoRichiestaQuery = 0
                    ' Answering No here drops every device whose SIDPostazione is
                    ' GUID_POSTAZIONE_SCARICO_250. EscludiElementiScaricati is set False on No and
                    ' True on Yes, and is passed to the event as it stands. The same pattern
                    ' repeats in every case that asks.
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Attenzione) = MsgBoxResult.No Then
                        EscludiElementiScaricati = False
                        ' The GUID is written in its default hyphenated text form between quotes,
                        ' so the column is compared against that literal.
                        ConditionPostazioni = " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    Else
                        ' On Yes the filter text is emptied, so nothing follows the name test when
                        ' ConditionPostazioni is appended to Where, and Condition ends up empty as
                        ' well.
                        EscludiElementiScaricati = True
                        ConditionPostazioni = ""
                    End If
                    ' One row per distinct combination of name, version, service pack and
                    ' language, with Quantità the number of devices sharing it. Example: three
                    ' devices on one combination and two on another give two rows, with Quantità 3
                    ' and 2.
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo,"
                    ' Four descriptive columns follow the count. The same four columns make up
                    ' GroupBy, so each output row is one combination and Quantità is its number of
                    ' Hardware rows.
                    QuerySelect = QuerySelect & "   ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    ' Hardware drives the query. Each output row aggregates Hardware rows that
                    ' survive the join and the filters, which is why Quantità counts devices and
                    ' not stations.
                    QuerySelect = QuerySelect & " from Hardware"
                    ' The count query wraps the grouped query as a derived table and counts its
                    ' rows. It gives the number of combinations, not of devices: 2 in the example
                    ' above. The derived table needs its alias, and ORDER BY is left out of it
                    ' because the count does not depend on row order.
                    QueryRecordCount = "Select count(*) as Quantità"
                    ' The opening parenthesis is closed only when the count query is finished, by
                    ' the text ") as TabellaFinta" appended after the grouped query.
                    QueryRecordCount = QueryRecordCount & " from ("
                    ' Inner join: a device is counted only if a Postazioni row has the same
                    ' organization and the same station. Both columns must match.
                    Select_Sql_Select_Inner_Condizione = " inner join Postazioni"
                    ' Both join columns are taken from Hardware. A Postazioni row that belongs to
                    ' another organization never pairs with a device, even if its station
                    ' identifier is the same.
                    Select_Sql_Select_Inner_Condizione = Select_Sql_Select_Inner_Condizione & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    ' Quantità counts joined rows, so the organization and station pair must
                    ' identify a single Postazioni row. If two rows shared the pair, every device
                    ' at that station would be counted twice.
                    Select_Sql_Select_Inner_Condizione = Select_Sql_Select_Inner_Condizione & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ' Begins with a space, so it can be appended directly after the last predicate
                    ' of Where without running into it.
                    GroupBy = " group by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    GroupBy = GroupBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    ' Every clause fragment in this routine begins with a space. That leading
                    ' space is what stops the concatenated pieces of SQL from merging into a
                    ' single token.
                    OrderBy = " order by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    OrderBy = OrderBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    ' Here the organization is tested on Hardware, while the location cases test
                    ' it on Postazioni. The join condition makes both values equal.
                    Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' ltrim and rtrim make a name of only spaces count as empty, so such devices
                    ' are left out. A NULL name is left out too, since comparing NULL with '' is
                    ' not true. ConditionPostazioni follows here, so when it is empty the clause
                    ' ends at the name test.
                    Where = Where & "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''" & ConditionPostazioni
                    ' QueryRecordCount must be built before QuerySelect is extended on the next
                    ' line, because it reuses the bare select prefix. Built afterwards, it would
                    ' wrap the whole query, ORDER BY included, inside the derived table.
                    QueryRecordCount = QueryRecordCount & QuerySelect & Select_Sql_Select_Inner_Condizione & Where & GroupBy & ") as TabellaFinta"
                    ' Example of the finished list query when decommissioned devices are excluded.
                    ' It reads: select count(*) as Quantità, NomeSistemaOperativo, ... from
                    ' Hardware inner join Postazioni on (...) where Hardware.SIDOrganizzazione =
                    ' '<org>' and rtrim(ltrim(NomeSistemaOperativo)) <> '' and
                    ' Hardware.SIDPostazione <> '<decommission station>' group by ... order by ...
                    QuerySelect = QuerySelect & Select_Sql_Select_Inner_Condizione & Where & GroupBy & OrderBy
                    ' In this case Condition holds only the decommission filter, so it is empty
                    ' when the user chose to include decommissioned devices. The organization is
                    ' not repeated in it.
                    Condition = ConditionPostazioni
                    ' NomeQuery is the resource title followed by the node's own text.
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_organizzazione & " " & NodoCorrente.Text

                ' The location cases from area down to station share one shape. Every level from
                ' the organization to the selected one is matched on Postazioni, so a station
                ' counts only under the full path stored in its row. These cases ask no question
                ' about decommissioned devices, add no station filter, and leave
                ' EscludiElementiScaricati at its starting value.
                Case TipoNodoAlberoStruttura.FolderelencosistemioperativiXAREA_250
                    ' Every location level uses 0, the same single-level grouped form as the
                    ' organization case.
                    TipoRichiestaQuery = 0
                    ' The select prefix is identical in every single-level case. Between cases,
                    ' only the join, the WHERE clause and Condition differ.
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo,"
                    QuerySelect = QuerySelect & "   ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & " from Hardware"
                    ' The count query is started here but completed only after Where is built, so
                    ' that it can embed the select prefix before the join and filters are added to
                    ' it.
                    QueryRecordCount = "Select count(*) as Quantità"
                    QueryRecordCount = QueryRecordCount & " from ("
                    ' This is the same join as in the organization case. A device whose station
                    ' has no Postazioni row appears at no location level, from area down to
                    ' station.
                    Select_Sql_Select_Inner_Condizione = " inner join Postazioni"
                    Select_Sql_Select_Inner_Condizione = Select_Sql_Select_Inner_Condizione & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Select_Sql_Select_Inner_Condizione = Select_Sql_Select_Inner_Condizione & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    GroupBy = " group by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    GroupBy = GroupBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    OrderBy = " order by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    OrderBy = OrderBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    ' Example: for an area node the filter holds organization and area. A site
                    ' node adds the site, and so on down to the station node, which matches seven
                    ' columns.
                    Where = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' The area is matched on the Postazioni row. A device's place in the location
                    ' tree therefore comes from the station it points to, not from any column of
                    ' Hardware.
                    Where = Where & "  and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    ' No station filter follows the name test at this level. Whether a device at
                    ' the decommission station appears depends only on how that station's
                    ' Postazioni row matches the location columns.
                    Where = Where & "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    ' Example for an area node. Four devices on combination A and one on
                    ' combination B make QuerySelect return two rows, with Quantità 4 and 1, while
                    ' QueryRecordCount returns 2.
                    QueryRecordCount = QueryRecordCount & QuerySelect & Select_Sql_Select_Inner_Condizione & Where & GroupBy & ") as TabellaFinta"
                    ' ORDER BY is added only to the outer list query. The count query built on the
                    ' line above never contains it.
                    QuerySelect = QuerySelect & Select_Sql_Select_Inner_Condizione & Where & GroupBy & OrderBy
                    ' Condition mirrors the WHERE clause without the name test, with its columns
                    ' qualified by Postazioni. Whatever appends it must have Postazioni in scope.
                    Condition = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    ' NodoCorrente.Text is the label shown for the node in the tree, so the title
                    ' names the selected area.
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_area & " " & NodoCorrente.Text

                ' Same shape as the area case, with the site added to both the WHERE clause and
                ' Condition.
                Case TipoNodoAlberoStruttura.FolderelencosistemioperativiXSITO_250
                    ' Site level. It is the area case with one more predicate, Postazioni.SIDSito,
                    ' added to both Where and Condition.
                    TipoRichiestaQuery = 0
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo,"
                    QuerySelect = QuerySelect & "   ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & " from Hardware"
                    QueryRecordCount = "Select count(*) as Quantità"
                    QueryRecordCount = QueryRecordCount & " from ("
                    Select_Sql_Select_Inner_Condizione = " inner join Postazioni"
                    Select_Sql_Select_Inner_Condizione = Select_Sql_Select_Inner_Condizione & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Select_Sql_Select_Inner_Condizione = Select_Sql_Select_Inner_Condizione & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    GroupBy = " group by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    GroupBy = GroupBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    OrderBy = " order by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    OrderBy = OrderBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    ' The area is still tested at site level. A station row stored under a
                    ' different area gives no devices here, even if its site matches.
                    Where = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where & "  and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    ' Example: for a site node, three identifiers (organization, area and site)
                    ' are matched, in both the WHERE clause and Condition.
                    Where = Where & "  and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    Where = Where & "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    ' The count is built from the same Where, so the site filter limits both
                    ' queries identically.
                    QueryRecordCount = QueryRecordCount & QuerySelect & Select_Sql_Select_Inner_Condizione & Where & GroupBy & ") as TabellaFinta"
                    QuerySelect = QuerySelect & Select_Sql_Select_Inner_Condizione & Where & GroupBy & OrderBy
                    Condition = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    ' Condition leaves out the name test. Used alone, it would also select devices
                    ' whose system name is blank, which the list query excludes.
                    Condition = Condition & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    ' The title is a resource string plus the site's label. The same pattern holds
                    ' in every case, with a resource of its own.
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_sito & " " & NodoCorrente.Text

                ' Same shape again, with the building added after the site.
                Case TipoNodoAlberoStruttura.FolderelencosistemioperativiXBUILDING_250
                    ' Building level, with four Postazioni columns to match.
                    TipoRichiestaQuery = 0
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo,"
                    QuerySelect = QuerySelect & "   ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & " from Hardware"
                    QueryRecordCount = "Select count(*) as Quantità"
                    QueryRecordCount = QueryRecordCount & " from ("
                    Select_Sql_Select_Inner_Condizione = " inner join Postazioni"
                    Select_Sql_Select_Inner_Condizione = Select_Sql_Select_Inner_Condizione & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Select_Sql_Select_Inner_Condizione = Select_Sql_Select_Inner_Condizione & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    GroupBy = " group by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    GroupBy = GroupBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    OrderBy = " order by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    OrderBy = OrderBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    Where = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where & "  and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Where = Where & "  and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    ' Building is tested with organization, area and site still required. All four
                    ' must agree on the single Postazioni row joined to the device.
                    Where = Where & "  and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    Where = Where & "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    ' Both queries take the four location predicates from the same Where string,
                    ' so they stay in step automatically within this case.
                    QueryRecordCount = QueryRecordCount & QuerySelect & Select_Sql_Select_Inner_Condizione & Where & GroupBy & ") as TabellaFinta"
                    QuerySelect = QuerySelect & Select_Sql_Select_Inner_Condizione & Where & GroupBy & OrderBy
                    Condition = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Condition = Condition & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    ' Condition gains the same fourth predicate. Keep it in step with Where
                    ' whenever a location column is added to or removed from either.
                    Condition = Condition & " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_building & " " & NodoCorrente.Text

                ' Adds the floor after the building; the ancestor levels stay in the filter.
                Case TipoNodoAlberoStruttura.FolderelencosistemioperativiXPIANO_250
                    ' Floor level. Five location columns are matched from here down.
                    TipoRichiestaQuery = 0
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo,"
                    QuerySelect = QuerySelect & "   ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & " from Hardware"
                    QueryRecordCount = "Select count(*) as Quantità"
                    QueryRecordCount = QueryRecordCount & " from ("
                    Select_Sql_Select_Inner_Condizione = " inner join Postazioni"
                    Select_Sql_Select_Inner_Condizione = Select_Sql_Select_Inner_Condizione & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Select_Sql_Select_Inner_Condizione = Select_Sql_Select_Inner_Condizione & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    GroupBy = " group by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    GroupBy = GroupBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    OrderBy = " order by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    OrderBy = OrderBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    Where = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where & "  and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Where = Where & "  and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    Where = Where & "  and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    ' Example: a floor node requires organization, area, site, building and floor
                    ' to match the device's station row, five columns in all.
                    Where = Where & "  and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    Where = Where & "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    QueryRecordCount = QueryRecordCount & QuerySelect & Select_Sql_Select_Inner_Condizione & Where & GroupBy & ") as TabellaFinta"
                    QuerySelect = QuerySelect & Select_Sql_Select_Inner_Condizione & Where & GroupBy & OrderBy
                    Condition = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Condition = Condition & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    Condition = Condition & " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    ' The fifth Condition predicate mirrors the floor test in Where.
                    Condition = Condition & " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_piano & " " & NodoCorrente.Text

                ' Adds the room after the floor.
                Case TipoNodoAlberoStruttura.FolderelencosistemioperativiXROOM_250
                    ' Room level. Six location columns are matched.
                    TipoRichiestaQuery = 0
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo,"
                    QuerySelect = QuerySelect & "   ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & " from Hardware"
                    QueryRecordCount = "Select count(*) as Quantità"
                    QueryRecordCount = QueryRecordCount & " from ("
                    Select_Sql_Select_Inner_Condizione = " inner join Postazioni"
                    Select_Sql_Select_Inner_Condizione = Select_Sql_Select_Inner_Condizione & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Select_Sql_Select_Inner_Condizione = Select_Sql_Select_Inner_Condizione & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    GroupBy = " group by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    GroupBy = GroupBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    OrderBy = " order by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    OrderBy = OrderBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    Where = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where & "  and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Where = Where & "  and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    Where = Where & "  and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    Where = Where & "  and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    ' The room is tested together with all five levels above it, so two rooms with
                    ' the same identifier under different floors are never mixed.
                    Where = Where & "  and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                    Where = Where & "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    QueryRecordCount = QueryRecordCount & QuerySelect & Select_Sql_Select_Inner_Condizione & Where & GroupBy & ") as TabellaFinta"
                    QuerySelect = QuerySelect & Select_Sql_Select_Inner_Condizione & Where & GroupBy & OrderBy
                    Condition = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Condition = Condition & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    Condition = Condition & " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    Condition = Condition & " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    ' Condition now carries six Postazioni predicates, matching Where.
                    Condition = Condition & " and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_room & " " & NodoCorrente.Text

                ' Adds the station after the room, so the list covers the devices of a single
                ' station.
                Case TipoNodoAlberoStruttura.FolderelencosistemioperativiXPOSTAZIONE
                    ' Station level. It is the deepest location case and matches seven columns.
                    TipoRichiestaQuery = 0
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo,"
                    QuerySelect = QuerySelect & "   ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & " from Hardware"
                    QueryRecordCount = "Select count(*) as Quantità"
                    QueryRecordCount = QueryRecordCount & " from ("
                    Select_Sql_Select_Inner_Condizione = " inner join Postazioni"
                    Select_Sql_Select_Inner_Condizione = Select_Sql_Select_Inner_Condizione & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Select_Sql_Select_Inner_Condizione = Select_Sql_Select_Inner_Condizione & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    GroupBy = " group by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    GroupBy = GroupBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    OrderBy = " order by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    OrderBy = OrderBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    Where = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where & "  and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Where = Where & "  and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    Where = Where & "  and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    Where = Where & "  and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    Where = Where & "  and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                    ' SIDPostazione is also a join column. The join ties the device to this
                    ' Postazioni row, and the test here fixes which station that row must be.
                    Where = Where & "  and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"
                    Where = Where & "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    QueryRecordCount = QueryRecordCount & QuerySelect & Select_Sql_Select_Inner_Condizione & Where & GroupBy & ") as TabellaFinta"
                    QuerySelect = QuerySelect & Select_Sql_Select_Inner_Condizione & Where & GroupBy & OrderBy
                    Condition = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Condition = Condition & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    Condition = Condition & " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    Condition = Condition & " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    Condition = Condition & " and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                    ' The seventh Condition predicate. Condition at station level repeats the
                    ' whole path, not only the station.
                    Condition = Condition & " and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_postazione & " " & NodoCorrente.Text

                ' The service group cases join Hardware to
                ' SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware on organization
                ' and device instead of Postazioni. A device counts here whether or not it has a
                ' station row, as long as it is linked to the selected group.
                Case TipoNodoAlberoStruttura.FoldersxXGruppoDiServizi_elencosistemioperativi
                    ' The enterprise service and object group cases set this same value, and no
                    ' other case does.
                    TipoRichiestaQuery = 1
                    ' This version of the decommission filter starts with three spaces instead of
                    ' one. Either way it begins with whitespace, so it joins cleanly onto the
                    ' preceding predicate.
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Attenzione) = MsgBoxResult.No Then
                        ConditionPostazioni = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        EscludiElementiScaricati = False
                    Else
                        ConditionPostazioni = ""
                        EscludiElementiScaricati = True
                    End If
                    ' Three levels. The innermost query picks the linked devices, the middle one
                    ' keeps one row per device and system combination, and the outer one groups
                    ' and counts. The DISTINCT on SIDHardware stops a device linked several times
                    ' from being counted more than once. Example: one PC linked to two enterprise
                    ' services of the same group gives two join rows, then one row after DISTINCT,
                    ' so it adds 1 to Quantità.
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo , ServicePackSistemaOperativo , LinguaSistemaOperativo"
                    ' SIDHardware has to stay in the DISTINCT list. Without it, devices that share
                    ' a combination would collapse into one row and Quantità would be 1 for every
                    ' group.
                    QuerySelect = QuerySelect & "  from (select distinct NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, SIDHardware"
                    ' SIDHardware exists in both Hardware and the link table, so it has to be
                    ' qualified here. Every other column is qualified the same way for
                    ' consistency.
                    QuerySelect = QuerySelect & "          from (select Hardware.NomeSistemaOperativo, Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo, Hardware.LinguaSistemaOperativo, Hardware.SIDHardware"
                    QuerySelect = QuerySelect & "                  from Hardware"
                    QuerySelect = QuerySelect & "                  inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    ' The join pairs organization and device. A device linked through several rows
                    ' of the link table yields one joined row per link, which the DISTINCT above
                    ' then removes.
                    QuerySelect = QuerySelect & "                    on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    QuerySelect = QuerySelect & "                    and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    ' The organization is tested on the link table. The join makes this value
                    ' equal to the device's own organization.
                    QuerySelect = QuerySelect & "                  where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' This predicate is what restricts the list to the selected service group. The
                    ' deeper service cases add their own tests after it.
                    QuerySelect = QuerySelect & "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    ' ConditionPostazioni has to come before the parenthesis appended with it,
                    ' which closes the innermost derived table, so the station filter acts on the
                    ' joined rows before DISTINCT.
                    QuerySelect = QuerySelect & "                    and rtrim(ltrim(Hardware.NomeSistemaOperativo)) <> ''" & ConditionPostazioni & ")"
                    ' The first closing parenthesis ends the innermost derived table, which is
                    ' given the alias QueryInterna. The middle table is closed and aliased
                    ' QueryMediana on the next line.
                    QuerySelect = QuerySelect & "                 as QueryInterna)"
                    QuerySelect = QuerySelect & "        as QueryMediana"
                    ' The outer GROUP BY works on QueryMediana, where each row is already one
                    ' device, so each count is a count of distinct devices.
                    QuerySelect = QuerySelect & "   group by NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    ' Only the outermost level is ordered. None of the derived tables carries an
                    ' ORDER BY.
                    QuerySelect = QuerySelect & "   order by NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    ' The count query repeats the whole select and adds a fourth level that groups
                    ' the middle result and counts the groups. This gives the number of
                    ' combinations, as in the simple cases. Its count column carries no name, and
                    ' ORDER BY is not carried into it.
                    QueryRecordCount = "select count(*)"
                    ' This level selects only the grouped key with no count, so each of its rows
                    ' stands for one combination.
                    QueryRecordCount = QueryRecordCount & "  from (select NomeSistemaOperativo, VersioneSistemaOperativo , ServicePackSistemaOperativo , LinguaSistemaOperativo"
                    QueryRecordCount = QueryRecordCount & "          from (select distinct NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, SIDHardware"
                    QueryRecordCount = QueryRecordCount & "                  from (select Hardware.NomeSistemaOperativo, Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo, Hardware.LinguaSistemaOperativo, Hardware.SIDHardware"
                    QueryRecordCount = QueryRecordCount & "                          from Hardware"
                    QueryRecordCount = QueryRecordCount & "                          inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    QueryRecordCount = QueryRecordCount & "                            on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    QueryRecordCount = QueryRecordCount & "                            and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    QueryRecordCount = QueryRecordCount & "                          where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    QueryRecordCount = QueryRecordCount & "                            and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    ' The filters and ConditionPostazioni repeat those of the list query. Both
                    ' strings must be edited together, or the count will disagree with the list.
                    QueryRecordCount = QueryRecordCount & "                            and rtrim(ltrim(Hardware.NomeSistemaOperativo)) <> ''" & ConditionPostazioni & ")"
                    QueryRecordCount = QueryRecordCount & "                        as QueryInterna)"
                    ' Here the grouping is done at the third level and closed by a parenthesis,
                    ' whereas QuerySelect groups at its outermost level.
                    QueryRecordCount = QueryRecordCount & "                as QueryMediana group by NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo)"
                    ' A derived table needs an alias, and QueryEsterna is the one that lets the
                    ' outermost count read the grouped rows.
                    QueryRecordCount = QueryRecordCount & "        as QueryEsterna"
                    ' Condition names the link table, so it is only valid where that table is in
                    ' the FROM clause. It carries the organization and group filters and, like the
                    ' Hardware-column cases, ends with ConditionPostazioni.
                    Condition = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    Condition = Condition & ConditionPostazioni
                    ' The title uses the service group resource string followed by the node label.
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_gruppo_di_servizi & " " & NodoCorrente.Text

                ' Same as the service group case, with the enterprise service added to the
                ' innermost WHERE of both queries and to Condition. The group is still matched, so
                ' the service must be stored under that group in the link table.
                Case TipoNodoAlberoStruttura.FoldersxXServizioEnterprise_elencosistemioperativi
                    ' This case builds the same nested form as the service group case.
                    TipoRichiestaQuery = 1
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Attenzione) = MsgBoxResult.No Then
                        ConditionPostazioni = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        EscludiElementiScaricati = False
                    Else
                        ConditionPostazioni = ""
                        EscludiElementiScaricati = True
                    End If
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo , ServicePackSistemaOperativo , LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & "  from (select distinct NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, SIDHardware"
                    QuerySelect = QuerySelect & "          from (select Hardware.NomeSistemaOperativo, Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo, Hardware.LinguaSistemaOperativo, Hardware.SIDHardware"
                    QuerySelect = QuerySelect & "                  from Hardware"
                    QuerySelect = QuerySelect & "                  inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    QuerySelect = QuerySelect & "                    on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    QuerySelect = QuerySelect & "                    and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    QuerySelect = QuerySelect & "                  where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    QuerySelect = QuerySelect & "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    ' Only this predicate sets the enterprise service list apart from the service
                    ' group list. It sits between the group test and the name test.
                    QuerySelect = QuerySelect & "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDservizioenterprise = '" & SIDServizioEnterprise.ToString & "'"
                    QuerySelect = QuerySelect & "                    and rtrim(ltrim(Hardware.NomeSistemaOperativo)) <> ''" & ConditionPostazioni & ")"
                    QuerySelect = QuerySelect & "                 as QueryInterna)"
                    QuerySelect = QuerySelect & "        as QueryMediana"
                    QuerySelect = QuerySelect & "   group by NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & "   order by NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QueryRecordCount = "select count(*)"
                    QueryRecordCount = QueryRecordCount & "  from (select NomeSistemaOperativo, VersioneSistemaOperativo , ServicePackSistemaOperativo , LinguaSistemaOperativo"
                    QueryRecordCount = QueryRecordCount & "          from (select distinct NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, SIDHardware"
                    QueryRecordCount = QueryRecordCount & "                  from (select Hardware.NomeSistemaOperativo, Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo, Hardware.LinguaSistemaOperativo, Hardware.SIDHardware"
                    QueryRecordCount = QueryRecordCount & "                          from Hardware"
                    QueryRecordCount = QueryRecordCount & "                          inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    QueryRecordCount = QueryRecordCount & "                            on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    QueryRecordCount = QueryRecordCount & "                            and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    QueryRecordCount = QueryRecordCount & "                          where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    QueryRecordCount = QueryRecordCount & "                            and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    ' The same enterprise service test is repeated in the count query, so both
                    ' queries cover the devices of one service only.
                    QueryRecordCount = QueryRecordCount & "                            and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDservizioenterprise = '" & SIDServizioEnterprise.ToString & "'"
                    QueryRecordCount = QueryRecordCount & "                            and rtrim(ltrim(Hardware.NomeSistemaOperativo)) <> ''" & ConditionPostazioni & ")"
                    QueryRecordCount = QueryRecordCount & "                        as QueryInterna)"
                    QueryRecordCount = QueryRecordCount & "                as QueryMediana group by NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo)"
                    QueryRecordCount = QueryRecordCount & "        as QueryEsterna"
                    Condition = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    ' Condition gains the enterprise service test, placed before any decommission
                    ' filter text.
                    Condition = Condition & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                    Condition = Condition & ConditionPostazioni
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_servizio_enterprise & " " & NodoCorrente.Text

                ' Adds the object group as a third level. The organization and all three levels
                ' must match the same link row.
                Case TipoNodoAlberoStruttura.FolderelencosistemioperativiXGRUPPODIOGGETTI_250
                    ' This case builds the same nested form as the other service cases.
                    TipoRichiestaQuery = 1
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Attenzione) = MsgBoxResult.No Then
                        ConditionPostazioni = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        EscludiElementiScaricati = False
                    Else
                        ConditionPostazioni = ""
                        EscludiElementiScaricati = True
                    End If
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo , ServicePackSistemaOperativo , LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & "  from (select distinct NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, SIDHardware"
                    QuerySelect = QuerySelect & "          from (select Hardware.NomeSistemaOperativo, Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo, Hardware.LinguaSistemaOperativo, Hardware.SIDHardware"
                    QuerySelect = QuerySelect & "                  from Hardware"
                    QuerySelect = QuerySelect & "                  inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    QuerySelect = QuerySelect & "                    on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    QuerySelect = QuerySelect & "                    and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    QuerySelect = QuerySelect & "                  where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    QuerySelect = QuerySelect & "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    QuerySelect = QuerySelect & "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDservizioenterprise = '" & SIDServizioEnterprise.ToString & "'"
                    ' Example: a device linked to this object group, but under a different
                    ' enterprise service, does not appear, because the service test on that link
                    ' row fails.
                    QuerySelect = QuerySelect & "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDgruppodioggetti = '" & SIDGruppoDiOggetti.ToString & "'"
                    QuerySelect = QuerySelect & "                    and rtrim(ltrim(Hardware.NomeSistemaOperativo)) <> ''" & ConditionPostazioni & ")"
                    QuerySelect = QuerySelect & "                 as QueryInterna)"
                    QuerySelect = QuerySelect & "        as QueryMediana"
                    QuerySelect = QuerySelect & "   group by NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & "   order by NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QueryRecordCount = "select count(*)"
                    QueryRecordCount = QueryRecordCount & "  from (select NomeSistemaOperativo, VersioneSistemaOperativo , ServicePackSistemaOperativo , LinguaSistemaOperativo"
                    QueryRecordCount = QueryRecordCount & "          from (select distinct NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, SIDHardware"
                    QueryRecordCount = QueryRecordCount & "                  from (select Hardware.NomeSistemaOperativo, Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo, Hardware.LinguaSistemaOperativo, Hardware.SIDHardware"
                    QueryRecordCount = QueryRecordCount & "                          from Hardware"
                    QueryRecordCount = QueryRecordCount & "                          inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    QueryRecordCount = QueryRecordCount & "                            on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    QueryRecordCount = QueryRecordCount & "                            and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    QueryRecordCount = QueryRecordCount & "                          where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    QueryRecordCount = QueryRecordCount & "                            and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    QueryRecordCount = QueryRecordCount & "                            and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDservizioenterprise = '" & SIDServizioEnterprise.ToString & "'"
                    ' The object group test is repeated in the count query, keeping the count
                    ' equal to the number of rows in the list.
                    QueryRecordCount = QueryRecordCount & "                            and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDgruppodioggetti = '" & SIDGruppoDiOggetti.ToString & "'"
                    QueryRecordCount = QueryRecordCount & "                            and rtrim(ltrim(Hardware.NomeSistemaOperativo)) <> ''" & ConditionPostazioni & ")"
                    QueryRecordCount = QueryRecordCount & "                        as QueryInterna)"
                    QueryRecordCount = QueryRecordCount & "                as QueryMediana group by NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo)"
                    QueryRecordCount = QueryRecordCount & "        as QueryEsterna"
                    Condition = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    Condition = Condition & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                    ' Condition carries four link table predicates, followed by any decommission
                    ' filter.
                    Condition = Condition & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"
                    Condition = Condition & ConditionPostazioni
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_gruppo_di_oggetti & " " & NodoCorrente.Text

                ' The supplier, hardware and cost centre cases read Hardware alone with no join,
                ' so unlike the location cases, devices without a Postazioni row are counted. The
                ' station filter goes into both Where and Condition.
                Case TipoNodoAlberoStruttura.FolderelencosistemioperativiXFORNITORI
                    ' The supplier, hardware catalogue, cost centre and flag cases all use 0 with
                    ' a grouped query on Hardware alone.
                    TipoRichiestaQuery = 0
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Attenzione) = MsgBoxResult.No Then
                        ' Compared with the organization case, only the spacing of this filter
                        ' text differs. It tests the same Hardware column against the same station
                        ' identifier.
                        ConditionPostazioni = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        EscludiElementiScaricati = False
                    Else
                        ConditionPostazioni = ""
                        EscludiElementiScaricati = True
                    End If
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo,"
                    QuerySelect = QuerySelect & "   ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    ' Hardware is the only table here, so the unqualified system name columns can
                    ' only resolve to it.
                    QuerySelect = QuerySelect & " from Hardware"
                    QueryRecordCount = "Select count(*) as Quantità"
                    QueryRecordCount = QueryRecordCount & " from ("
                    GroupBy = " group by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    GroupBy = GroupBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    OrderBy = " order by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    OrderBy = OrderBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    ' The organization is tested on Hardware, since this query has no Postazioni.
                    Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' The supplier is a column of the device row, so no join is needed to filter
                    ' on it.
                    Where = Where & "  and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'"
                    ' The name test and the station filter are plain ANDs, so their order within
                    ' the clause does not change the result.
                    Where = Where & "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    ' When the user chose to include decommissioned devices, this appends nothing
                    ' and Where ends at the name test.
                    Where = Where & ConditionPostazioni
                    ' With no join fragment, both the count and the list read Hardware with the
                    ' WHERE clause only.
                    QueryRecordCount = QueryRecordCount & QuerySelect & Where & GroupBy & ") as TabellaFinta"
                    QuerySelect = QuerySelect & Where & GroupBy & OrderBy
                    ' Condition mirrors Where without the name test, using Hardware columns only.
                    Condition = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'"
                    Condition = Condition & ConditionPostazioni
                    ' The title uses the supplier resource string followed by the node label.
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_fornitore & " " & NodoCorrente.Text

                ' Only the organization and the hardware type are matched.
                Case TipoNodoAlberoStruttura.FolderelencosistemioperativiXTIPOHARDWARE_250
                    ' The hardware catalogue cases also use 0 and read Hardware alone.
                    TipoRichiestaQuery = 0
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Attenzione) = MsgBoxResult.No Then
                        ConditionPostazioni = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        EscludiElementiScaricati = False
                    Else
                        ConditionPostazioni = ""
                        EscludiElementiScaricati = True
                    End If
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo,"
                    QuerySelect = QuerySelect & "   ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & " from Hardware"
                    QueryRecordCount = "Select count(*) as Quantità"
                    QueryRecordCount = QueryRecordCount & " from ("
                    GroupBy = " group by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    GroupBy = GroupBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    OrderBy = " order by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    OrderBy = OrderBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' A type node matches every producer and model stored under that type.
                    Where = Where & "  and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    Where = Where & "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    Where = Where & ConditionPostazioni
                    QueryRecordCount = QueryRecordCount & QuerySelect & Where & GroupBy & ") as TabellaFinta"
                    QuerySelect = QuerySelect & Where & GroupBy & OrderBy
                    Condition = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    Condition = Condition & ConditionPostazioni
                    ' The title uses the hardware type resource string followed by the node label.
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_tipo_hardware & " " & NodoCorrente.Text

                ' The producer is matched together with its hardware type, so a producer node
                ' counts only devices of the type above it in the tree.
                Case TipoNodoAlberoStruttura.FolderelencosistemioperativiXPRODUTTORIHARDWARE_250
                    ' Producer level, which adds a producer test to the type test.
                    TipoRichiestaQuery = 0
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Attenzione) = MsgBoxResult.No Then
                        ConditionPostazioni = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        EscludiElementiScaricati = False
                    Else
                        ConditionPostazioni = ""
                        EscludiElementiScaricati = True
                    End If
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo,"
                    QuerySelect = QuerySelect & "   ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & " from Hardware"
                    QueryRecordCount = "Select count(*) as Quantità"
                    QueryRecordCount = QueryRecordCount & " from ("
                    GroupBy = " group by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    GroupBy = GroupBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    OrderBy = " order by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    OrderBy = OrderBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where & "  and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    ' Example: a device whose producer matches but whose type differs from the
                    ' node's SIDTipoHardware is not counted.
                    Where = Where & "  and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    Where = Where & "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    Where = Where & ConditionPostazioni
                    QueryRecordCount = QueryRecordCount & QuerySelect & Where & GroupBy & ") as TabellaFinta"
                    QuerySelect = QuerySelect & Where & GroupBy & OrderBy
                    Condition = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    Condition = Condition & " and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    Condition = Condition & ConditionPostazioni
                    ' The title uses the producer resource string followed by the node label.
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_produttore & " " & NodoCorrente.Text

                ' The model is matched with type and producer, and all three must agree on the
                ' device row.
                Case TipoNodoAlberoStruttura.FolderelencosistemioperativiXMODELLIHARDWARE_250
                    ' Model level, the deepest of the catalogue cases.
                    TipoRichiestaQuery = 0
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Attenzione) = MsgBoxResult.No Then
                        ConditionPostazioni = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        EscludiElementiScaricati = False
                    Else
                        ConditionPostazioni = ""
                        EscludiElementiScaricati = True
                    End If
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo,"
                    QuerySelect = QuerySelect & "   ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & " from Hardware"
                    QueryRecordCount = "Select count(*) as Quantità"
                    QueryRecordCount = QueryRecordCount & " from ("
                    GroupBy = " group by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    GroupBy = GroupBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    OrderBy = " order by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    OrderBy = OrderBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where & "  and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    Where = Where & "  and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    ' Three catalogue columns are matched, in addition to the organization.
                    Where = Where & "  and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                    Where = Where & "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    Where = Where & ConditionPostazioni
                    QueryRecordCount = QueryRecordCount & QuerySelect & Where & GroupBy & ") as TabellaFinta"
                    QuerySelect = QuerySelect & Where & GroupBy & OrderBy
                    Condition = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    Condition = Condition & " and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    ' The model predicate in Condition mirrors the one in Where.
                    Condition = Condition & " and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                    Condition = Condition & ConditionPostazioni
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_modello & " " & NodoCorrente.Text

                ' The cost centre cases follow the supplier shape on Hardware columns. Level 1
                ' matches the centre only.
                Case TipoNodoAlberoStruttura.FolderElencoSistemiOperativiXCENTRODICOSTO_L1
                    ' The first cost centre level uses a single-level query on Hardware alone.
                    TipoRichiestaQuery = 0
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Attenzione) = MsgBoxResult.No Then
                        ConditionPostazioni = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        EscludiElementiScaricati = False
                    Else
                        ConditionPostazioni = ""
                        EscludiElementiScaricati = True
                    End If
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo,"
                    QuerySelect = QuerySelect & "   ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & " from Hardware"
                    QueryRecordCount = "Select count(*) as Quantità"
                    QueryRecordCount = QueryRecordCount & " from ("
                    GroupBy = " group by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    GroupBy = GroupBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    OrderBy = " order by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    OrderBy = OrderBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' The centre is a column of the device row, so no join is involved.
                    Where = Where & "  and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    Where = Where & "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    Where = Where & ConditionPostazioni
                    QueryRecordCount = QueryRecordCount & QuerySelect & Where & GroupBy & ") as TabellaFinta"
                    QuerySelect = QuerySelect & Where & GroupBy & OrderBy
                    Condition = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    Condition = Condition & ConditionPostazioni
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_centro_di_costo_di_primo_livello & " " & NodoCorrente.Text

                ' Level 2 matches centre and sub-centre, so a sub-centre is counted only under the
                ' centre it is stored with.
                Case TipoNodoAlberoStruttura.FolderElencoSistemiOperativiXCENTRODICOSTO_L2
                    ' The second cost centre level.
                    TipoRichiestaQuery = 0
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Attenzione) = MsgBoxResult.No Then
                        ConditionPostazioni = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        EscludiElementiScaricati = False
                    Else
                        ConditionPostazioni = ""
                        EscludiElementiScaricati = True
                    End If
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo,"
                    QuerySelect = QuerySelect & "   ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & " from Hardware"
                    QueryRecordCount = "Select count(*) as Quantità"
                    QueryRecordCount = QueryRecordCount & " from ("
                    GroupBy = " group by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    GroupBy = GroupBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    OrderBy = " order by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    OrderBy = OrderBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where & "  and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    ' Example: sub-centre S stored under centre C1 is not counted from a node
                    ' whose Tag carries centre C2, because the centre test fails first.
                    Where = Where & "  and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                    Where = Where & "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    Where = Where & ConditionPostazioni
                    QueryRecordCount = QueryRecordCount & QuerySelect & Where & GroupBy & ") as TabellaFinta"
                    QuerySelect = QuerySelect & Where & GroupBy & OrderBy
                    Condition = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    Condition = Condition & " and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                    Condition = Condition & ConditionPostazioni
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_centro_di_costo_di_secondo_livello & " " & NodoCorrente.Text

                ' Level 3 adds the sub-sub-centre, so three columns besides the organization must
                ' match.
                Case TipoNodoAlberoStruttura.FolderElencoSistemiOperativiXCENTRODICOSTO_L3
                    ' The third cost centre level.
                    TipoRichiestaQuery = 0
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Attenzione) = MsgBoxResult.No Then
                        ConditionPostazioni = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        EscludiElementiScaricati = False
                    Else
                        ConditionPostazioni = ""
                        EscludiElementiScaricati = True
                    End If
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo,"
                    QuerySelect = QuerySelect & "   ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & " from Hardware"
                    QueryRecordCount = "Select count(*) as Quantità"
                    QueryRecordCount = QueryRecordCount & " from ("
                    GroupBy = " group by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    GroupBy = GroupBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    OrderBy = " order by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    OrderBy = OrderBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where & "  and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    Where = Where & "  and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                    ' Three cost centre columns must match on the same Hardware row.
                    Where = Where & "  and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"
                    Where = Where & "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    Where = Where & ConditionPostazioni
                    QueryRecordCount = QueryRecordCount & QuerySelect & Where & GroupBy & ") as TabellaFinta"
                    QuerySelect = QuerySelect & Where & GroupBy & OrderBy
                    Condition = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    Condition = Condition & " and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                    ' The sub-sub-centre predicate in Condition mirrors the one in Where.
                    Condition = Condition & " and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"
                    Condition = Condition & ConditionPostazioni
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_centro_di_costo_di_terzo_livello & " " & NodoCorrente.Text

                ' The value read from the node's SIDFlag1Hardware member is matched against the
                ' Hardware column of the same name. Each flag case tests only its own column.
                Case TipoNodoAlberoStruttura.FoldersxXFlag1_elencosistemioperativi
                    ' The first flag case uses a single-level query on Hardware alone.
                    TipoRichiestaQuery = 0
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Attenzione) = MsgBoxResult.No Then
                        ConditionPostazioni = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        EscludiElementiScaricati = False
                    Else
                        ConditionPostazioni = ""
                        EscludiElementiScaricati = True
                    End If
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo,"
                    QuerySelect = QuerySelect & "   ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & " from Hardware"
                    QueryRecordCount = "Select count(*) as Quantità"
                    QueryRecordCount = QueryRecordCount & " from ("
                    GroupBy = " group by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    GroupBy = GroupBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    OrderBy = " order by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    OrderBy = OrderBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' Example: for a node whose Tag gives F as its first flag value, only devices
                    ' of this organization with SIDFlag1Hardware equal to F are grouped.
                    Where = Where & "  and Hardware.SIDFlag1Hardware = '" & SIDFlag1.ToString & "'"
                    Where = Where & "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    Where = Where & ConditionPostazioni
                    QueryRecordCount = QueryRecordCount & QuerySelect & Where & GroupBy & ") as TabellaFinta"
                    QuerySelect = QuerySelect & Where & GroupBy & OrderBy
                    Condition = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and Hardware.SIDFlag1Hardware = '" & SIDFlag1.ToString & "'"
                    Condition = Condition & ConditionPostazioni
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_Flag1 & " " & NodoCorrente.Text

                ' Same shape as the Flag1 case, on SIDFlag2Hardware.
                Case TipoNodoAlberoStruttura.FoldersxXFlag2_elencosistemioperativi
                    ' The second flag case, built like the first.
                    TipoRichiestaQuery = 0
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Attenzione) = MsgBoxResult.No Then
                        ConditionPostazioni = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        EscludiElementiScaricati = False
                    Else
                        ConditionPostazioni = ""
                        EscludiElementiScaricati = True
                    End If
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo,"
                    QuerySelect = QuerySelect & "   ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & " from Hardware"
                    QueryRecordCount = "Select count(*) as Quantità"
                    QueryRecordCount = QueryRecordCount & " from ("
                    GroupBy = " group by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    GroupBy = GroupBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    OrderBy = " order by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    OrderBy = OrderBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' The second flag column is tested in place of the first, and the other two
                    ' flags are not tested.
                    Where = Where & "  and Hardware.SIDFlag2Hardware = '" & SIDFlag2.ToString & "'"
                    Where = Where & "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    Where = Where & ConditionPostazioni
                    QueryRecordCount = QueryRecordCount & QuerySelect & Where & GroupBy & ") as TabellaFinta"
                    QuerySelect = QuerySelect & Where & GroupBy & OrderBy
                    Condition = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and Hardware.SIDFlag2Hardware = '" & SIDFlag2.ToString & "'"
                    Condition = Condition & ConditionPostazioni
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_Flag2 & " " & NodoCorrente.Text

                ' Same shape as the Flag1 case, on SIDFlag3Hardware.
                Case TipoNodoAlberoStruttura.FoldersxXFlag3_elencosistemioperativi
                    ' The third flag case, built like the first.
                    TipoRichiestaQuery = 0
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Attenzione) = MsgBoxResult.No Then
                        ConditionPostazioni = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        EscludiElementiScaricati = False
                    Else
                        ConditionPostazioni = ""
                        EscludiElementiScaricati = True
                    End If
                    QuerySelect = "select count(*) as Quantità, NomeSistemaOperativo, VersioneSistemaOperativo,"
                    QuerySelect = QuerySelect & "   ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    QuerySelect = QuerySelect & " from Hardware"
                    QueryRecordCount = "Select count(*) as Quantità"
                    QueryRecordCount = QueryRecordCount & " from ("
                    GroupBy = " group by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    GroupBy = GroupBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    OrderBy = " order by NomeSistemaOperativo, VersioneSistemaOperativo,"
                    OrderBy = OrderBy & "  ServicePackSistemaOperativo, LinguaSistemaOperativo"
                    Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' The third flag column is tested in place of the first, and the other two
                    ' flags are not tested.
                    Where = Where & "  and Hardware.SIDFlag3Hardware = '" & SIDFlag3.ToString & "'"
                    Where = Where & "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    Where = Where & ConditionPostazioni
                    QueryRecordCount = QueryRecordCount & QuerySelect & Where & GroupBy & ") as TabellaFinta"
                    QuerySelect = QuerySelect & Where & GroupBy & OrderBy
                    Condition = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Condition = Condition & " and Hardware.SIDFlag3Hardware = '" & SIDFlag3.ToString & "'"
                    Condition = Condition & ConditionPostazioni
                    NomeQuery = My.Resources.Elenco_sistemi_operativi_per_Flag3 & " " & NodoCorrente.Text

            End Select

            ' Raised only after the first Yes. The arguments follow the order of
            ' RichiestaQueryElencoSoftwareSistemiOperativi250EventHandler, so adding or moving one
            ' means changing that delegate and every handler. QueryRecordCount and QuerySelect
            ' must filter the same rows, or the count will not match the list.
            If QuerySelect IsNot Nothing Then
                ' When the node kind matched none of the cases, QuerySelect is still Nothing, and
                ' nothing is raised even though the user answered Yes. ConnectionTimeOut_internal
                ' is passed along as it stands, without change.
                RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi250(TipoRichiestaQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                                       SIDOrganizzazione, QueryRecordCount, QuerySelect, NomeQuery, EscludiElementiScaricati, Condition)
            End If
        End If
    End Sub


#End Region

#End Region

#End Region

End Class

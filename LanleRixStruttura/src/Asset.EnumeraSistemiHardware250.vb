' Lists the hardware under the selected structure-tree node as rows of identical CPU and RAM
' configurations, each with the number of machines that share it. The node's Tag supplies the
' server, the database and a set of GUID keys, and a Select Case on the node type picks one of
' three filtering families. Location nodes join Postazioni. Service nodes go through the
' SEGruppiDiServizi… link table with one row per machine. Supplier, type, cost-centre and flag
' nodes filter Hardware columns directly. Each branch fills in a data query, a count query over
' the same grouping, a title, a Where fragment and the decommission choice, and these leave
' together in a single RichiestaQueryElencoHardwareSistemi250 event.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports LanleRix.StoredProcedures.ClasseParametriChiamate
Imports LanleRix.StoredProcedures.CollezioneParametriChiamate
Imports LanleRix.StoredProcedures.ClassiBaseParametriChiamate
Imports LanleRix.ModuliStampa.GestioneModuliStampa
Imports LanleRix.Licenze.GestioneFileLicenze
Imports LanleRix.StoredProcedures.ClasseParametriRichiestaQueryHardwareSoftwareServizi
Imports LanleRix.StoredProcedures.CollezioneParametriRichiestaQueryHardwareSoftwareServizi
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Shows the hardware systems under the selected tree node, grouped by CPU and RAM. It
    ''' reads every key from the node's Tag, asks the user to confirm the slow listing, and
    ''' builds two queries: SelectDati returns one row per CPU/RAM combination with its
    ''' Quantità, and SelectCount returns how many such rows there are. It then raises
    ''' RichiestaQueryElencoHardwareSistemi250 with both queries. If the user answers No,
    ''' nothing is built or raised.
    ''' </summary>
    Private Sub EnumeraSistemiHardware250()
        ' Read from the node's Tag and only forwarded in the event. No SQL string built below
        ' refers to the database or server name.
        Dim NomeDataBase As String
        Dim i As Int32 = 0
        Dim NomeServer As String
        ' Every key is read for every node type, whichever branch then runs. Location keys feed
        ' only the Postazioni branches, service keys only the link-table branches, and supplier,
        ' type, cost-centre and flag keys only the branches that filter Hardware columns.
        Dim SIDOrganizzazione, SIDArea, SIDSito As Guid
        Dim SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware As Guid
        Dim SIDGruppoDiServizi, SIDServizioEnterprise, SIDGruppoDiOggetti, SIDFornitore As Guid
        Dim SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto As Guid
        Dim SIDFlag1Hardware, SIDFlag2Hardware, SIDFlag3Hardware As Guid
        ' Its value alone chooses the Select Case branch, and with it which keys, which join and
        ' which questions are used.
        Dim unNodo As TipoNodoAlberoStruttura = Nothing
        Dim Nodo As New TreeNode
        ' Each branch sets it to a localized resource string, a space and the node's visible text.
        ' It is not part of any SQL and is only passed on in the event.
        Dim Titolo As String
        ' Both stay Nothing until a branch assigns them. The base SelectDati is built only after
        ' the first confirmation. Each matched standard branch first copies the unfinished
        ' SelectDati into SelectCount and only then completes SelectDati.
        Dim SelectDati, SelectCount As String
        ' QueryServiziEnterprise is set only by the three link-table branches (service group,
        ' enterprise service, object group), and every other matched branch sets QueryStandard.
        ' For an unmatched node type it keeps its default, but it is then never sent because
        ' SelectCount stays Nothing.
        Dim TipoQuery As TipoQueryHardwareSoftwareServizi
        ' Only the branches that ask about decommissioned items change this. The location
        ' branches, from area down to workstation, leave it False and add no decommission
        ' filter.
        Dim MostraPostazioniScarico As Boolean = False

        ' Lets pending window messages, such as the repaint after the node click, run before
        ' the modal message boxes below.
        Application.DoEvents()
        ' Albero.SelectedNode must not be Nothing. Otherwise the first Tag access below throws
        ' NullReferenceException.
        Nodo = Albero.SelectedNode
        ' Tag is read late-bound, which needs Option Strict Off. Every member used here must
        ' exist on the Tag object, or a MissingMemberException is thrown at run time. Each
        ' CType to Guid also requires the member to hold a Guid, not Nothing.
        unNodo = CType(Nodo.Tag.TipoNodo, TipoNodoAlberoStruttura)
        ' Passed into the event unchanged, together with the database name, so the receiver knows
        ' where both query strings should run.
        NomeServer = CType(Nodo.Tag.NomeServer, String)
        NomeDataBase = CType(Nodo.Tag.NomeDataBase, String)
        ' Read like the other Tag values. The cast needs the member to hold a System.Version or
        ' Nothing, otherwise it throws InvalidCastException before any dialog is shown.
        Dim VersioneDB As System.Version = CType(Nodo.Tag.VersioneDataBase, Version)
        ' The organization key is the one value that every branch filters on. It also travels as
        ' its own event argument, separate from the query strings.
        SIDOrganizzazione = CType(Nodo.Tag.SIDOrganizzazione, Guid)
        ' Area, site, building, floor, room and workstation keys are used only by the location
        ' branches. Each level adds its own key after all of the shallower ones, always compared
        ' with Postazioni columns.
        SIDArea = CType(Nodo.Tag.SIDArea, Guid)
        SIDSito = CType(Nodo.Tag.SIDSito, Guid)
        SIDBuilding = CType(Nodo.Tag.SIDBuilding, Guid)
        SIDPiano = CType(Nodo.Tag.SIDPiano, Guid)
        SIDRoom = CType(Nodo.Tag.SIDRoom, Guid)
        SIDPostazione = CType(Nodo.Tag.SIDPostazione, Guid)
        SIDHardware = CType(Nodo.Tag.SIDHardware, Guid)
        ' Service-group, enterprise-service and object-group keys are compared with columns of the
        ' SEGruppiDiServizi… link table and never with Hardware columns. Each deeper service level
        ' also repeats the shallower keys.
        SIDGruppoDiServizi = CType(Nodo.Tag.SIDGruppoDiServizi, Guid)
        SIDServizioEnterprise = CType(Nodo.Tag.SIDServizioEnterprise, Guid)
        SIDGruppoDiOggetti = CType(Nodo.Tag.SIDGruppoDiOggetti, Guid)
        ' Used only by the supplier branch, where it is compared with Hardware.SIDFornitore.
        SIDFornitore = CType(Nodo.Tag.SIDFornitore, Guid)
        ' Type, producer and model keys nest. The model branch uses all three, the producer branch
        ' two and the type branch one, all on Hardware columns.
        SIDTipoHardware = CType(Nodo.Tag.SIDTipoHardware, Guid)
        SIDProduttoreHardware = CType(Nodo.Tag.SIDProduttoreHardware, Guid)
        SIDModelloHardware = CType(Nodo.Tag.SIDModelloHardware, Guid)
        ' Keys for the three cost-centre levels. A deeper level's branch also filters on every
        ' shallower level, so all the keys it reads must belong to one chain.
        SIDCentroCosto = CType(Nodo.Tag.SIDCentroCosto, Guid)
        SIDCentroSubCosto = CType(Nodo.Tag.SIDCentroSubCosto, Guid)
        SIDCentroSubSubCosto = CType(Nodo.Tag.SIDCentroSubSubCosto, Guid)
        ' Each flag key is used only by its own flag branch, against the flag column of the same
        ' number.
        SIDFlag1Hardware = CType(Nodo.Tag.SIDFlag1Hardware, Guid)
        SIDFlag2Hardware = CType(Nodo.Tag.SIDFlag2Hardware, Guid)
        SIDFlag3Hardware = CType(Nodo.Tag.SIDFlag3Hardware, Guid)

        ' Warns that the listing may be slow. Only a Yes answer goes on to build the queries
        ' and raise the event.
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata + ". " + _
                  My.Resources.Vuoi_proseguire, _
                 MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                 My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' Base grouped query, used as is by every branch except the three service-group
            ' branches, which replace it. Each result row is one distinct
            ' NumeroCPU/TipoCPU/VelocitàCPU/RAM combination. For example, three machines with
            ' 2 CPUs of the same type and speed and the same RAM give a single row with
            ' Quantità 3.
            SelectDati = "select count(*) as Quantità, NumeroCPU, TipoCPU, VelocitàCPU, RAM"
            ' Ends without an alias or WHERE, so a branch can append a join, then a predicate
            ' beginning with " where", then GROUP BY and finally ORDER BY. The predicates name the
            ' table as Hardware, which this FROM clause makes valid.
            SelectDati = SelectDati + " from Hardware"
            ' Must list every non-aggregate column of SelectDati. A column added to the select
            ' list must be added here too, or SQL Server rejects the query.
            Dim GroupBy As String = " group by NumeroCPU, TipoCPU, VelocitàCPU, RAM"
            ' Appended only to SelectDati and never to SelectCount. SQL Server does not accept
            ' ORDER BY inside a derived table unless TOP is also used.
            Dim OrderBy As String = " order by NumeroCPU, TipoCPU, VelocitàCPU, RAM"
            ' Set by every matched branch and sent as the last event argument. Its shape depends
            ' on the family: Postazioni columns for the location nodes below the organization,
            ' link-table columns for service nodes, Hardware columns for the rest, and only
            ' FiltroScarico for the organization node. None of these fragments carries the RAM <>
            ' 0 condition that both queries contain.
            Dim Where As String
            ' Assigned only in the fourteen branches that ask the decommission question. The six
            ' branches from area down to workstation neither assign nor read it.
            Dim FiltroScarico As String
            ' Used only by the seven location branches, organization included. The Hardware-column
            ' branches never assign it and append their predicate straight after " from Hardware".
            Dim Join As String

            ' A node type not listed here skips every assignment, so SelectCount stays Nothing
            ' and no event is raised.
            Select Case unNodo
                ' Organization node: all hardware of the organization that has a matching
                ' workstation row, optionally leaving out decommissioned items.
                Case TipoNodoAlberoStruttura.OrganizzazioneServerDB250
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                    ' A second modal question. Its answer only decides whether FiltroScarico is
                    ' empty. The organization, join and RAM conditions stay the same either way.
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                                     MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                                     My.Resources.Attenzione) = MsgBoxResult.No Then
                        ' False is sent to the receiver with the event, which records that
                        ' decommissioned hardware was filtered out of both queries and out of
                        ' Where.
                        MostraPostazioniScarico = False
                        ' Hardware assigned to the workstation
                        ' FunzioniRentador.GUID_POSTAZIONE_SCARICO_250 counts as
                        ' decommissioned. This condition drops it from both queries. The
                        ' fragment starts with " and" so it can follow any existing condition.
                        ' An empty FiltroScarico means no filter at all.
                        Dim Filtro As String = " and Hardware.SIDPostazione <> '"
                        ' Guid.ToString uses the default 8-4-4-4-12 hyphenated hex form. The
                        ' quoted literal is compared with the uniqueidentifier column through
                        ' SQL Server's implicit conversion.
                        FiltroScarico = Filtro + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                    Else
                        ' A Yes answer keeps decommissioned hardware. FiltroScarico is empty, so
                        ' neither the queries nor Where gain a condition, and True is sent on.
                        MostraPostazioniScarico = True
                        FiltroScarico = ""
                    End If

                    ' SelectCount wraps the whole grouped query as a derived table. count(*)
                    ' therefore returns the number of CPU/RAM groups, not the number of
                    ' machines. For example, 10 machines in 3 combinations give 3.
                    SelectCount = "Select count(*) as Quantità"
                    ' This parenthesis is closed only by the ") as TabellaFinta" added once the
                    ' inner grouped query has been appended. Both pieces must stay in step.
                    SelectCount = SelectCount + " from ("
                    ' The inner join on both organization and workstation keys drops any
                    ' hardware whose workstation has no matching Postazioni row. The count and
                    ' the rows are both affected.
                    Join = " inner join Postazioni"
                    ' Both columns are matched, so the workstation row must belong to the same
                    ' organization as the hardware row, and not only carry the same workstation
                    ' key.
                    Join = Join + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Join = Join + "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ' Every branch starts from the organization, so no query ever spans more
                    ' than one organization.
                    Dim Predicate As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' Rows with RAM equal to 0 are excluded. Rows with NULL RAM are excluded
                    ' too, because the comparison with NULL is not true.
                    Predicate = Predicate + "  and Hardware.RAM <> 0"
                    ' When FiltroScarico is empty this adds nothing. Otherwise the workstation
                    ' condition follows the RAM condition in the same WHERE, so it limits the
                    ' listed rows and the group count alike.
                    Predicate = Predicate + FiltroScarico
                    ' This must run before SelectDati is extended on the next line.
                    ' SelectCount has to embed SelectDati without the join repeated and
                    ' without ORDER BY. The derived table needs an alias, which is why "as
                    ' TabellaFinta" is added.
                    SelectCount = SelectCount + SelectDati + Join + Predicate + GroupBy + ") as TabellaFinta"
                    ' The finished data query reads, for example, select count(*) as Quantità,
                    ' NumeroCPU, TipoCPU, VelocitàCPU, RAM from Hardware inner join Postazioni on
                    ' (...) where Hardware.SIDOrganizzazione = '<org>' and Hardware.RAM <> 0 group
                    ' by ... order by .... The select list has no table prefix, so if Postazioni
                    ' had a column with one of these names, SQL Server would reject it as
                    ' ambiguous.
                    SelectDati = SelectDati + Join + Predicate + GroupBy + OrderBy
                    ' The organization travels separately as SIDOrganizzazione in the event,
                    ' so here Where carries only the decommission condition.
                    Where = FiltroScarico
                    ' For example, a node whose text is Milano gives the resource text followed by
                    ' " Milano".
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_organizzazione + " " + Nodo.Text

                ' No decommission question is asked in this branch or in the other location
                ' branches down to the workstation. Decommissioned hardware is therefore
                ' included whenever its workstation matches.
                Case TipoNodoAlberoStruttura.AreaServerDB250
                    ' Area node: the same statement shape as the organization branch, plus an area
                    ' condition taken from the joined Postazioni row instead of from Hardware.
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                    SelectCount = "Select count(*) as Quantità"
                    SelectCount = SelectCount + " from ("
                    Join = " inner join Postazioni"
                    Join = Join + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Join = Join + "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    Dim Predicate As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' Hardware itself is not filtered by area. The area is known only through the
                    ' workstation row reached by the join, so hardware whose workstation lies in
                    ' another area drops out.
                    Predicate = Predicate + "  and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Predicate = Predicate + "  and Hardware.RAM <> 0"
                    SelectCount = SelectCount + SelectDati + Join + Predicate + GroupBy + ") as TabellaFinta"
                    SelectDati = SelectDati + Join + Predicate + GroupBy + OrderBy
                    ' Where states the organization on Postazioni.SIDOrganizzazione, while
                    ' Predicate uses Hardware.SIDOrganizzazione. The join's organization equality
                    ' makes the two the same value. Unlike the organization branch, this Where
                    ' includes the organization.
                    Where = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_area + " " + Nodo.Text

                ' Each deeper location level repeats all the ancestor conditions on the
                ' Postazioni row. The Tag must carry ancestor GUIDs that agree with that row,
                ' or the result is empty.
                Case TipoNodoAlberoStruttura.SitoServerDB250
                    ' Site node: the area conditions plus Postazioni.SIDSito. A site under area A
                    ' matches only workstation rows that hold both A and that site.
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                    SelectCount = "Select count(*) as Quantità"
                    SelectCount = SelectCount + " from ("
                    Join = " inner join Postazioni"
                    Join = Join + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Join = Join + "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    Dim Predicate As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Predicate = Predicate + "  and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Predicate = Predicate + "  and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    Predicate = Predicate + "  and Hardware.RAM <> 0"
                    SelectCount = SelectCount + SelectDati + Join + Predicate + GroupBy + ") as TabellaFinta"
                    SelectDati = SelectDati + Join + Predicate + GroupBy + OrderBy
                    ' Same three location conditions as Predicate and in the same order, but
                    ' without the RAM condition. Where is a separate event argument, so a key
                    ' added to only one of the two makes them describe different sets.
                    Where = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Where = Where + " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_sito + " " + Nodo.Text

                ' Building node: organization, area, site and building, all checked on the joined
                ' Postazioni row. Otherwise identical to the site branch.
                Case TipoNodoAlberoStruttura.BuildingServerDB250
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                    SelectCount = "Select count(*) as Quantità"
                    SelectCount = SelectCount + " from ("
                    Join = " inner join Postazioni"
                    Join = Join + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Join = Join + "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    Dim Predicate As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Predicate = Predicate + "  and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Predicate = Predicate + "  and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    ' The building key is compared only with Postazioni. No Hardware column is
                    ' checked for it.
                    Predicate = Predicate + "  and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    Predicate = Predicate + "  and Hardware.RAM <> 0"
                    SelectCount = SelectCount + SelectDati + Join + Predicate + GroupBy + ") as TabellaFinta"
                    SelectDati = SelectDati + Join + Predicate + GroupBy + OrderBy
                    Where = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Where = Where + " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    Where = Where + " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_building + " " + Nodo.Text

                ' Floor node: the building conditions plus Postazioni.SIDPiano.
                Case TipoNodoAlberoStruttura.PianoServerDB250
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                    SelectCount = "Select count(*) as Quantità"
                    SelectCount = SelectCount + " from ("
                    Join = " inner join Postazioni"
                    Join = Join + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Join = Join + "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    Dim Predicate As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Predicate = Predicate + "  and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Predicate = Predicate + "  and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    Predicate = Predicate + "  and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    ' Five location keys now have to agree with a single Postazioni row. One stale
                    ' ancestor key in the Tag empties both queries.
                    Predicate = Predicate + "  and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    Predicate = Predicate + "  and Hardware.RAM <> 0"
                    SelectCount = SelectCount + SelectDati + Join + Predicate + GroupBy + ") as TabellaFinta"
                    SelectDati = SelectDati + Join + Predicate + GroupBy + OrderBy
                    Where = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Where = Where + " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    Where = Where + " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    ' Where grows by exactly the same condition as Predicate, keeping the two
                    ' lists in step.
                    Where = Where + " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_piano + " " + Nodo.Text

                ' Room node. For example, a Tag with area A, site S, building B, floor P and room
                ' R keeps only hardware whose workstation row holds all five values together with
                ' the organization.
                Case TipoNodoAlberoStruttura.RoomServerDB250
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                    SelectCount = "Select count(*) as Quantità"
                    SelectCount = SelectCount + " from ("
                    Join = " inner join Postazioni"
                    Join = Join + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Join = Join + "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    Dim Predicate As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Predicate = Predicate + "  and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Predicate = Predicate + "  and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    Predicate = Predicate + "  and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    Predicate = Predicate + "  and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    ' The room condition comes last before RAM. The order of the AND terms has no
                    ' effect on the result.
                    Predicate = Predicate + "  and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                    Predicate = Predicate + "  and Hardware.RAM <> 0"
                    SelectCount = SelectCount + SelectDati + Join + Predicate + GroupBy + ") as TabellaFinta"
                    SelectDati = SelectDati + Join + Predicate + GroupBy + OrderBy
                    Where = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Where = Where + " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    Where = Where + " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    Where = Where + " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    Where = Where + " and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                    ' The title uses the room-specific resource. The SQL shape is the same as in
                    ' the floor branch.
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_room + " " + Nodo.Text

                ' When the selected workstation is the decommission one itself, the branch
                ' still lists its hardware, because no FiltroScarico is applied here.
                Case TipoNodoAlberoStruttura.PostazioneServerDB250
                    ' Workstation node: the most specific location. All six location keys and the
                    ' organization are checked on the joined row.
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                    SelectCount = "Select count(*) as Quantità"
                    SelectCount = SelectCount + " from ("
                    Join = " inner join Postazioni"
                    Join = Join + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Join = Join + "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    Dim Predicate As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Predicate = Predicate + "  and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Predicate = Predicate + "  and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    Predicate = Predicate + "  and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    Predicate = Predicate + "  and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    Predicate = Predicate + "  and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                    ' Through the join, Postazioni.SIDPostazione equals Hardware.SIDPostazione, so
                    ' only the hardware of this one workstation remains and the grouping
                    ' summarizes just that machine set.
                    Predicate = Predicate + "  and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"
                    Predicate = Predicate + "  and Hardware.RAM <> 0"
                    SelectCount = SelectCount + SelectDati + Join + Predicate + GroupBy + ") as TabellaFinta"
                    SelectDati = SelectDati + Join + Predicate + GroupBy + OrderBy
                    Where = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Where = Where + " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    Where = Where + " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    Where = Where + " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    Where = Where + " and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                    ' Where ends with the workstation key and, like the other location branches,
                    ' carries no decommission condition.
                    Where = Where + " and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_postazione + " " + Nodo.Text

                ' Service-group branches use their own queries. These also group by NumeroCore
                ' and NumeroVCPU, and they reach hardware through the SEGruppiDiServizi… link
                ' table instead of through Postazioni.
                Case TipoNodoAlberoStruttura.GruppoDiServiziServerDB250
                    ' Service-group node. It is the first of the three branches that mark their
                    ' event with QueryServiziEnterprise.
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                                     MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                                     My.Resources.Attenzione) = MsgBoxResult.No Then
                        ' The same workstation condition as in the organization branch, but with
                        ' three leading spaces. Whitespace has no effect on the SQL.
                        Dim Filtro As String = "   and Hardware.SIDPostazione <> '"
                        FiltroScarico = Filtro + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        MostraPostazioniScarico = False
                    Else
                        FiltroScarico = ""
                        ' A Yes answer leaves FiltroScarico empty, so the innermost WHERE closes
                        ' directly after the RAM condition.
                        MostraPostazioniScarico = True
                    End If
                    ' Replaces the base SelectDati built earlier, so the shared GroupBy and
                    ' OrderBy are not used here. The ORDER BY leaves out NumeroCore and
                    ' NumeroVCPU, so rows that differ only in those columns come back in no
                    ' fixed order.
                    SelectDati = "select count(*) as Quantità, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
                    ' The link table can hold several rows for the same hardware, for example
                    ' one per enterprise service or object group. The distinct on SIDHardware
                    ' keeps one row per machine, so a server linked twice within the group
                    ' counts once in Quantità.
                    SelectDati = SelectDati + "  from (select distinct NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM, SIDHardware"
                    ' The innermost query yields one row per matching link-table row. It carries
                    ' the machine's CPU, core, vCPU and RAM values plus SIDHardware, which the
                    ' distinct above needs in order to tell machines apart.
                    SelectDati = SelectDati + "          from (select Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU, Hardware.TipoCPU, Hardware.VelocitàCPU, Hardware.RAM, Hardware.SIDHardware"
                    SelectDati = SelectDati + "                  from Hardware"
                    ' No Postazioni join is used here, so hardware is listed whether or not a
                    ' matching workstation row exists.
                    SelectDati = SelectDati + "                  inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    SelectDati = SelectDati + "                    on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    SelectDati = SelectDati + "                    and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    ' The organization is checked on the link table. The join's organization
                    ' equality makes it the same as Hardware.SIDOrganizzazione.
                    SelectDati = SelectDati + "                  where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SelectDati = SelectDati + "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    SelectDati = SelectDati + "                    and Hardware.RAM <> 0"
                    ' FiltroScarico goes inside the innermost WHERE, just before the
                    ' parenthesis that closes QueryInterna. Moved outside, it would reference
                    ' Hardware where that table is no longer in scope.
                    SelectDati = SelectDati + FiltroScarico + ")"
                    ' QueryInterna closes the innermost subquery. SQL Server requires an alias on
                    ' every derived table.
                    SelectDati = SelectDati + "                 as QueryInterna)"
                    ' QueryMediana is the distinct set, with one row per machine and
                    ' configuration. The outer count(*) therefore counts machines, not link rows.
                    SelectDati = SelectDati + "        as QueryMediana"
                    ' Groups on all six configuration columns. Two machines that differ only in
                    ' NumeroCore or NumeroVCPU therefore produce two rows, whereas the standard
                    ' branches would merge them.
                    SelectDati = SelectDati + "   group by NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
                    SelectDati = SelectDati + "   order by NumeroCPU, TipoCPU, VelocitàCPU, RAM"
                    ' This repeats the data query's inner part, minus ORDER BY, and counts its
                    ' groups through the QueryEsterna derived table. Any change to a filter or
                    ' column in SelectDati must be mirrored here, or the count and the listed
                    ' rows disagree.
                    SelectCount = "select count(*)"
                    ' The middle select drops count(*) and keeps only the grouped columns, so
                    ' QueryEsterna holds one row per configuration. For example, if A is linked
                    ' twice and A and B share a configuration while C differs, QueryInterna has 4
                    ' rows, QueryMediana has 3, the data query returns 2 rows with Quantità 2 and
                    ' 1, and this count returns 2.
                    SelectCount = SelectCount + "  from (select NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
                    SelectCount = SelectCount + "          from (select distinct NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM, SIDHardware"
                    SelectCount = SelectCount + "                  from (select Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU, Hardware.TipoCPU, Hardware.VelocitàCPU, Hardware.RAM, Hardware.SIDHardware"
                    SelectCount = SelectCount + "                          from Hardware"
                    SelectCount = SelectCount + "                          inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    SelectCount = SelectCount + "                            on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    SelectCount = SelectCount + "                            and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    SelectCount = SelectCount + "                          where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SelectCount = SelectCount + "                            and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    SelectCount = SelectCount + "                            and Hardware.RAM <> 0"
                    ' The decommission condition sits at the same depth as in SelectDati, so the
                    ' count and the data see the same set of machines.
                    SelectCount = SelectCount + FiltroScarico + ")"
                    SelectCount = SelectCount + "                        as QueryInterna)"
                    SelectCount = SelectCount + "                as QueryMediana"
                    ' The GROUP BY belongs inside the parentheses that close QueryEsterna. No
                    ' ORDER BY follows, unlike in SelectDati.
                    SelectCount = SelectCount + "          group by NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM)"
                    SelectCount = SelectCount + "        as QueryEsterna"
                    ' Where names the link table directly, so it only applies to a query in
                    ' which SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware
                    ' is in scope. Like the Hardware-column branches, it ends with
                    ' FiltroScarico.
                    Where = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    ' When the user answered No, this adds a Hardware column. Any query that uses
                    ' this Where then needs Hardware in scope as well as the link table.
                    Where = Where + FiltroScarico
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_gruppo_di_servizi + " " + Nodo.Text

                ' An enterprise service is matched together with its service group. The link
                ' table row must carry both GUIDs from the Tag.
                Case TipoNodoAlberoStruttura.SEServizioEnterpriseServerDB250
                    ' Enterprise-service node: the service-group query with one more link-table
                    ' condition. The other parts are built the same way.
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                                     MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                                     My.Resources.Attenzione) = MsgBoxResult.No Then
                        Dim Filtro As String = "   and Hardware.SIDPostazione <> '"
                        FiltroScarico = Filtro + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        MostraPostazioniScarico = False
                    Else
                        FiltroScarico = ""
                        MostraPostazioniScarico = True
                    End If
                    ' Rebuilt from scratch like the service-group branch. A change to the common
                    ' shape has to be repeated in all three link-table branches, in both
                    ' SelectDati and SelectCount.
                    SelectDati = "select count(*) as Quantità, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
                    SelectDati = SelectDati + "  from (select distinct NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM, SIDHardware"
                    SelectDati = SelectDati + "          from (select Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU, Hardware.TipoCPU, Hardware.VelocitàCPU, Hardware.RAM, Hardware.SIDHardware"
                    SelectDati = SelectDati + "                  from Hardware"
                    SelectDati = SelectDati + "                  inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    SelectDati = SelectDati + "                    on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    SelectDati = SelectDati + "                    and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    SelectDati = SelectDati + "                  where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SelectDati = SelectDati + "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    ' This is the only condition that differs from the service-group branch.
                    ' The same line appears again in SelectCount and in Where.
                    SelectDati = SelectDati + "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                    SelectDati = SelectDati + "                    and Hardware.RAM <> 0"
                    SelectDati = SelectDati + FiltroScarico + ")"
                    ' Same alias chain as the service-group branch: QueryInterna inside
                    ' QueryMediana.
                    SelectDati = SelectDati + "                 as QueryInterna)"
                    SelectDati = SelectDati + "        as QueryMediana"
                    SelectDati = SelectDati + "   group by NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
                    SelectDati = SelectDati + "   order by NumeroCPU, TipoCPU, VelocitàCPU, RAM"
                    SelectCount = "select count(*)"
                    SelectCount = SelectCount + "  from (select NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
                    SelectCount = SelectCount + "          from (select distinct NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM, SIDHardware"
                    SelectCount = SelectCount + "                  from (select Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU, Hardware.TipoCPU, Hardware.VelocitàCPU, Hardware.RAM, Hardware.SIDHardware"
                    SelectCount = SelectCount + "                          from Hardware"
                    SelectCount = SelectCount + "                          inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    SelectCount = SelectCount + "                            on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    SelectCount = SelectCount + "                            and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    SelectCount = SelectCount + "                          where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SelectCount = SelectCount + "                            and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    SelectCount = SelectCount + "                            and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                    SelectCount = SelectCount + "                            and Hardware.RAM <> 0"
                    SelectCount = SelectCount + FiltroScarico + ")"
                    SelectCount = SelectCount + "                        as QueryInterna)"
                    SelectCount = SelectCount + "                as QueryMediana"
                    ' Groups inside QueryEsterna on the same six columns as SelectDati, so the
                    ' count equals the number of data rows.
                    SelectCount = SelectCount + "          group by NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM)"
                    SelectCount = SelectCount + "        as QueryEsterna"
                    Where = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    Where = Where + " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                    Where = Where + FiltroScarico
                    ' The title uses the enterprise-service resource with the node text.
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_servizio_enterprise + " " + Nodo.Text

                ' An object group is matched together with its service group and enterprise
                ' service. All three link-table columns must match the Tag.
                Case TipoNodoAlberoStruttura.GruppoDiOggettiServerDB250
                    ' Object-group node: the deepest link-table level. With the organization, it
                    ' has four link-table conditions.
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                                     MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                                     My.Resources.Attenzione) = MsgBoxResult.No Then
                        Dim Filtro As String = "   and Hardware.SIDPostazione <> '"
                        FiltroScarico = Filtro + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        MostraPostazioniScarico = False
                    Else
                        FiltroScarico = ""
                        MostraPostazioniScarico = True
                    End If
                    SelectDati = "select count(*) as Quantità, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
                    SelectDati = SelectDati + "  from (select distinct NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM, SIDHardware"
                    SelectDati = SelectDati + "          from (select Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU, Hardware.TipoCPU, Hardware.VelocitàCPU, Hardware.RAM, Hardware.SIDHardware"
                    SelectDati = SelectDati + "                  from Hardware"
                    SelectDati = SelectDati + "                  inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    SelectDati = SelectDati + "                    on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    SelectDati = SelectDati + "                    and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    SelectDati = SelectDati + "                  where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SelectDati = SelectDati + "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    SelectDati = SelectDati + "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                    ' Even with all three service keys fixed, a machine that appears in several
                    ' matching link rows is still reduced to one row by the distinct on
                    ' SIDHardware.
                    SelectDati = SelectDati + "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"
                    SelectDati = SelectDati + "                    and Hardware.RAM <> 0"
                    SelectDati = SelectDati + FiltroScarico + ")"
                    SelectDati = SelectDati + "                 as QueryInterna)"
                    SelectDati = SelectDati + "        as QueryMediana"
                    SelectDati = SelectDati + "   group by NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
                    SelectDati = SelectDati + "   order by NumeroCPU, TipoCPU, VelocitàCPU, RAM"
                    SelectCount = "select count(*)"
                    SelectCount = SelectCount + "  from (select NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
                    SelectCount = SelectCount + "          from (select distinct NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM, SIDHardware"
                    SelectCount = SelectCount + "                  from (select Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU, Hardware.TipoCPU, Hardware.VelocitàCPU, Hardware.RAM, Hardware.SIDHardware"
                    SelectCount = SelectCount + "                          from Hardware"
                    SelectCount = SelectCount + "                          inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    SelectCount = SelectCount + "                            on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    SelectCount = SelectCount + "                            and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    SelectCount = SelectCount + "                          where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SelectCount = SelectCount + "                            and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    SelectCount = SelectCount + "                            and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                    ' The object-group condition is repeated here in the same position as in
                    ' SelectDati, which keeps the count matching the listed groups.
                    SelectCount = SelectCount + "                            and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"
                    SelectCount = SelectCount + "                            and Hardware.RAM <> 0"
                    SelectCount = SelectCount + FiltroScarico + ")"
                    SelectCount = SelectCount + "                        as QueryInterna)"
                    SelectCount = SelectCount + "                as QueryMediana"
                    SelectCount = SelectCount + "          group by NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM)"
                    SelectCount = SelectCount + "        as QueryEsterna"
                    Where = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    Where = Where + " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                    Where = Where + " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"
                    ' As in the other link-table branches, Where ends with FiltroScarico, which is
                    ' empty when the user chose to include decommissioned items.
                    Where = Where + FiltroScarico
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_gruppo_di_oggetti + " " + Nodo.Text

                ' From here on, the branches filter on columns of Hardware itself, with no
                ' join. Hardware without a workstation row is therefore also counted, unlike
                ' in the location branches.
                Case TipoNodoAlberoStruttura.FornitoreServerDB250
                    ' Supplier node: filters Hardware.SIDFornitore within the organization. No
                    ' join is used, so the data query is a plain grouped select on Hardware.
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                                     MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                                     My.Resources.Attenzione) = MsgBoxResult.No Then
                        Dim Filtro As String = "   and Hardware.SIDPostazione <> '"
                        FiltroScarico = Filtro + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        MostraPostazioniScarico = False
                    Else
                        FiltroScarico = ""
                        MostraPostazioniScarico = True
                    End If

                    SelectCount = "Select count(*) as Quantità"
                    SelectCount = SelectCount + " from ("
                    ' Starts with " where" and follows " from Hardware" directly, because no Join
                    ' is added in this family.
                    Dim Predicate As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Predicate = Predicate + "  and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'"
                    Predicate = Predicate + "  and Hardware.RAM <> 0"
                    Predicate = Predicate + FiltroScarico
                    ' Uses SelectDati before it is extended, for the same reason as in the
                    ' organization branch. Here nothing needs to be joined in.
                    SelectCount = SelectCount + SelectDati + Predicate + GroupBy + ") as TabellaFinta"
                    ' The result reads, for example, select count(*) as Quantità, NumeroCPU,
                    ' TipoCPU, VelocitàCPU, RAM from Hardware where Hardware.SIDOrganizzazione =
                    ' '<org>' and Hardware.SIDFornitore = '<supplier>' and Hardware.RAM <> 0 group
                    ' by ... order by ....
                    SelectDati = SelectDati + Predicate + GroupBy + OrderBy
                    ' Where mirrors Predicate, including the organization and FiltroScarico,
                    ' as " and" fragments for appending to a condition that already exists.
                    Where = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'"
                    Where = Where + FiltroScarico
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_fornitore + " " + Nodo.Text

                ' Hardware-type node: the same shape as the supplier branch, with SIDTipoHardware
                ' in place of SIDFornitore.
                Case TipoNodoAlberoStruttura.TipoHardwareServerDB250
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                                     MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                                     My.Resources.Attenzione) = MsgBoxResult.No Then
                        Dim Filtro As String = "   and Hardware.SIDPostazione <> '"
                        FiltroScarico = Filtro + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        MostraPostazioniScarico = False
                    Else
                        FiltroScarico = ""
                        MostraPostazioniScarico = True
                    End If
                    SelectCount = "Select count(*) as Quantità"
                    SelectCount = SelectCount + " from ("
                    Dim Predicate As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' Only the type key is compared, so machines of every producer and model of
                    ' that type are listed together.
                    Predicate = Predicate + "  and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    Predicate = Predicate + "  and Hardware.RAM <> 0"
                    Predicate = Predicate + FiltroScarico
                    SelectCount = SelectCount + SelectDati + Predicate + GroupBy + ") as TabellaFinta"
                    SelectDati = SelectDati + Predicate + GroupBy + OrderBy
                    Where = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    Where = Where + FiltroScarico
                    ' The title uses the hardware-type resource with the node text.
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_tipo_hardware + " " + Nodo.Text

                ' The producer is matched together with the hardware type, so a producer only
                ' lists machines of the type the node sits under.
                Case TipoNodoAlberoStruttura.ProduttoreServerDB250
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                                     MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                                     My.Resources.Attenzione) = MsgBoxResult.No Then
                        Dim Filtro As String = "   and Hardware.SIDPostazione <> '"
                        FiltroScarico = Filtro + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        MostraPostazioniScarico = False
                    Else
                        FiltroScarico = ""
                        MostraPostazioniScarico = True
                    End If

                    SelectCount = "Select count(*) as Quantità"
                    SelectCount = SelectCount + " from ("
                    Dim Predicate As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Predicate = Predicate + "  and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    ' The producer condition follows the type condition. Both must match on the
                    ' same Hardware row.
                    Predicate = Predicate + "  and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    Predicate = Predicate + "  and Hardware.RAM <> 0"
                    Predicate = Predicate + FiltroScarico
                    SelectCount = SelectCount + SelectDati + Predicate + GroupBy + ") as TabellaFinta"
                    SelectDati = SelectDati + Predicate + GroupBy + OrderBy
                    Where = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    ' Where keeps the type condition as well, in the same order as Predicate.
                    ' Dropping it would widen Where beyond what the queries list.
                    Where = Where + " and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    Where = Where + FiltroScarico
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_produttore + " " + Nodo.Text

                ' The model predicate narrows by organization, type, producer and model. All
                ' four GUIDs must come from the Tag.
                Case TipoNodoAlberoStruttura.ModelloServerDB250
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                                     MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                                     My.Resources.Attenzione) = MsgBoxResult.No Then
                        Dim Filtro As String = "   and Hardware.SIDPostazione <> '"
                        FiltroScarico = Filtro + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        MostraPostazioniScarico = False
                    Else
                        FiltroScarico = ""
                        MostraPostazioniScarico = True
                    End If
                    SelectCount = "Select count(*) as Quantità"
                    SelectCount = SelectCount + " from ("
                    Dim Predicate As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Predicate = Predicate + "  and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    Predicate = Predicate + "  and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    ' The model is the fourth condition on Hardware. Each shallower key stays in,
                    ' so the list cannot widen to other types or producers that carry the same
                    ' model key.
                    Predicate = Predicate + "  and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                    Predicate = Predicate + "  and Hardware.RAM <> 0"
                    Predicate = Predicate + FiltroScarico
                    SelectCount = SelectCount + SelectDati + Predicate + GroupBy + ") as TabellaFinta"
                    SelectDati = SelectDati + Predicate + GroupBy + OrderBy
                    Where = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    Where = Where + " and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    Where = Where + " and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                    Where = Where + FiltroScarico
                    ' The title uses the model resource with the node text.
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_modello + " " + Nodo.Text

                ' Cost centres nest in three levels. Each deeper level repeats the parent
                ' level conditions on Hardware.
                Case TipoNodoAlberoStruttura.CentroCostoPrimoLivelloServerDB250
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                                     MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                                     My.Resources.Attenzione) = MsgBoxResult.No Then
                        Dim Filtro As String = "   and Hardware.SIDPostazione <> '"
                        FiltroScarico = Filtro + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        MostraPostazioniScarico = False
                    Else
                        FiltroScarico = ""
                        MostraPostazioniScarico = True
                    End If
                    SelectCount = "Select count(*) as Quantità"
                    SelectCount = SelectCount + " from ("
                    Dim Predicate As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' The first-level key is compared with Hardware.SIDCentroCosto. Lower levels
                    ' are left unconstrained, so hardware of every sub-centre below it is
                    ' included.
                    Predicate = Predicate + "  and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    Predicate = Predicate + "  and Hardware.RAM <> 0"
                    Predicate = Predicate + FiltroScarico
                    SelectCount = SelectCount + SelectDati + Predicate + GroupBy + ") as TabellaFinta"
                    SelectDati = SelectDati + Predicate + GroupBy + OrderBy
                    Where = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    Where = Where + FiltroScarico
                    ' The title uses the first-level cost-centre resource with the node text.
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_centro_di_costo_di_primo_livello + " " + Nodo.Text

                ' Both the first- and second-level cost-centre columns must match, so a
                ' second-level GUID under a different parent yields no rows.
                Case TipoNodoAlberoStruttura.CentroCostoSecondoLivelloServerDB250
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                                     MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                                     My.Resources.Attenzione) = MsgBoxResult.No Then
                        Dim Filtro As String = "   and Hardware.SIDPostazione <> '"
                        FiltroScarico = Filtro + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        MostraPostazioniScarico = False
                    Else
                        FiltroScarico = ""
                        MostraPostazioniScarico = True
                    End If
                    SelectCount = "Select count(*) as Quantità"
                    SelectCount = SelectCount + " from ("
                    Dim Predicate As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Predicate = Predicate + "  and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    ' The second-level key joins the first-level one in the same WHERE. Any
                    ' third-level value is accepted.
                    Predicate = Predicate + "  and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                    Predicate = Predicate + "  and Hardware.RAM <> 0"
                    Predicate = Predicate + FiltroScarico
                    SelectCount = SelectCount + SelectDati + Predicate + GroupBy + ") as TabellaFinta"
                    SelectDati = SelectDati + Predicate + GroupBy + OrderBy
                    Where = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    Where = Where + " and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                    Where = Where + FiltroScarico
                    ' The title uses the second-level cost-centre resource with the node text.
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_centro_di_costo_di_secondo_livello + " " + Nodo.Text

                ' All three cost-centre levels must match on the same Hardware row.
                Case TipoNodoAlberoStruttura.CentroCostoTerzoLivelloServerDB250
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                                     MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                                     My.Resources.Attenzione) = MsgBoxResult.No Then
                        Dim Filtro As String = "   and Hardware.SIDPostazione <> '"
                        FiltroScarico = Filtro + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        MostraPostazioniScarico = False
                    Else
                        FiltroScarico = ""
                        MostraPostazioniScarico = True
                    End If
                    SelectCount = "Select count(*) as Quantità"
                    SelectCount = SelectCount + " from ("
                    Dim Predicate As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Predicate = Predicate + "  and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    Predicate = Predicate + "  and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                    ' The third-level key is the last location of the cost-centre chain. All three
                    ' columns plus the organization must match on one row.
                    Predicate = Predicate + "  and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"
                    Predicate = Predicate + "  and Hardware.RAM <> 0"
                    Predicate = Predicate + FiltroScarico
                    SelectCount = SelectCount + SelectDati + Predicate + GroupBy + ") as TabellaFinta"
                    SelectDati = SelectDati + Predicate + GroupBy + OrderBy
                    Where = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    Where = Where + " and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                    Where = Where + " and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"
                    Where = Where + FiltroScarico
                    ' The title uses the third-level cost-centre resource with the node text.
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_centro_di_costo_di_terzo_livello + " " + Nodo.Text

                ' Each flag branch filters only on its own flag column. The other two flags
                ' are not constrained.
                Case TipoNodoAlberoStruttura.Flag1HardwareServerDB250
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                                     MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                                     My.Resources.Attenzione) = MsgBoxResult.No Then
                        Dim Filtro As String = "   and Hardware.SIDPostazione <> '"
                        FiltroScarico = Filtro + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        MostraPostazioniScarico = False
                    Else
                        FiltroScarico = ""
                        MostraPostazioniScarico = True
                    End If
                    SelectCount = "Select count(*) as Quantità"
                    SelectCount = SelectCount + " from ("
                    Dim Predicate As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' Only SIDFlag1Hardware is compared, alongside the organization, RAM and
                    ' optional decommission conditions.
                    Predicate = Predicate + "  and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"
                    Predicate = Predicate + "  and Hardware.RAM <> 0"
                    Predicate = Predicate + FiltroScarico
                    SelectCount = SelectCount + SelectDati + Predicate + GroupBy + ") as TabellaFinta"
                    SelectDati = SelectDati + Predicate + GroupBy + OrderBy
                    Where = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"
                    Where = Where + FiltroScarico
                    ' The title uses the Flag1 resource with the node text.
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_Flag1 + " " + Nodo.Text

                ' Second flag: the same shape as the first-flag branch, on SIDFlag2Hardware.
                Case TipoNodoAlberoStruttura.Flag2HardwareServerDB250
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                                     MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                                     My.Resources.Attenzione) = MsgBoxResult.No Then
                        Dim Filtro As String = "   and Hardware.SIDPostazione <> '"
                        FiltroScarico = Filtro + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        MostraPostazioniScarico = False
                    Else
                        FiltroScarico = ""
                        MostraPostazioniScarico = True
                    End If
                    SelectCount = "Select count(*) as Quantità"
                    SelectCount = SelectCount + " from ("
                    Dim Predicate As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' Compared directly on Hardware. No join, so hardware without a workstation
                    ' row is included.
                    Predicate = Predicate + "  and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"
                    Predicate = Predicate + "  and Hardware.RAM <> 0"
                    Predicate = Predicate + FiltroScarico
                    SelectCount = SelectCount + SelectDati + Predicate + GroupBy + ") as TabellaFinta"
                    SelectDati = SelectDati + Predicate + GroupBy + OrderBy
                    Where = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"
                    Where = Where + FiltroScarico
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_Flag2 + " " + Nodo.Text

                ' Third flag: the same shape as the other two flag branches, on SIDFlag3Hardware.
                Case TipoNodoAlberoStruttura.Flag3HardwareServerDB250
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                                     MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                                     My.Resources.Attenzione) = MsgBoxResult.No Then
                        Dim Filtro As String = "   and Hardware.SIDPostazione <> '"
                        FiltroScarico = Filtro + FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        MostraPostazioniScarico = False
                    Else
                        FiltroScarico = ""
                        MostraPostazioniScarico = True
                    End If
                    SelectCount = "Select count(*) as Quantità"
                    SelectCount = SelectCount + " from ("
                    Dim Predicate As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' The last flag condition. After it come the same RAM and optional
                    ' decommission terms as in every Hardware-column branch.
                    Predicate = Predicate + "  and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"
                    Predicate = Predicate + "  and Hardware.RAM <> 0"
                    Predicate = Predicate + FiltroScarico
                    SelectCount = SelectCount + SelectDati + Predicate + GroupBy + ") as TabellaFinta"
                    SelectDati = SelectDati + Predicate + GroupBy + OrderBy
                    Where = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where = Where + " and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"
                    Where = Where + FiltroScarico
                    ' This is the last branch. A node type outside the twenty listed cases falls
                    ' through with SelectCount still Nothing.
                    Titolo = My.Resources.Elenco_sistemi_hardware_per_Flag3 + " " + Nodo.Text

            End Select

            ' Raised only after the user confirms. ConnectionTimeOut_internal is passed along
            ' with the server and database read from the node, so the handler runs both
            ' queries with these settings.
            If SelectCount IsNot Nothing Then
                ' The arguments go in this order: query type, server, database, timeout,
                ' organization, count query, data query, title, decommission choice and Where. The
                ' count query precedes the data query. Every matched branch assigns SelectCount,
                ' so a non-Nothing value doubles as the sign that the node type was handled.
                RaiseEvent RichiestaQueryElencoHardwareSistemi250(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                                                          SIDOrganizzazione, SelectCount, SelectDati, _
                                                                          Titolo, MostraPostazioniScarico, Where)
            End If
        End If
    End Sub


End Class

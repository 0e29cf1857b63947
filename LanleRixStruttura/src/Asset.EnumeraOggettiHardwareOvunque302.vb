' Turns the node picked in the Albero tree into two SQL texts over the Hardware table, one that
' counts rows and one that lists them, and hands both to the handlers of RichiestaQueryHardware250
' together with connection details read from the same node. Control runs in one pass. The node's
' Tag supplies the version, server, database, node type and whatever identifiers that type needs.
' A column list common to every type is built next, and then a Select Case adds the joins and
' filters for that type. For the global, organisation, classification, contract, cost-centre,
' support-group and flag nodes, a Yes/No prompt decides whether hardware in the disposal station
' stays in. The GUID_ values, ConnectionTimeOut_internal and the event belong to the class and are
' only read here; every call rebuilds all texts from empty strings and keeps nothing between
' calls.
Imports System.Data.SqlClient
Imports LanleRix.Forms
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.DBM
Imports LanleRixCon.MetodiRemoti
Imports DormeNix.RemoteMethods
Imports BrariDex.MetodiRemoti
Partial Public Class Asset
    Inherits UserControl


#Region "Procedure"


#End Region

#Region "FormCaricamentoRapido"


#End Region

#Region "Metodi inviti stampa e mappe"


#End Region

#Region "Metodi che gestiscono le query pubbliche"
    ''' <summary>
    ''' Builds two SQL texts for the node picked in Albero and passes them on through
    ''' RichiestaQueryHardware250: a count query and a list query over Hardware. Both get the same
    ''' FROM, JOIN and WHERE text, so they read the same joined rows. Only the list query gets ORDER
    ''' BY. Each case that builds queries raises the event exactly once. The three empty cases at
    ''' the end, and any node type not named here, raise nothing.
    ''' </summary>
    Private Sub EnumeraOggettiHardwareOvunque302()
        ' Starts empty and is replaced from the Tag below. Because Tag is Object and is read late
        ' bound, a Tag member holding Nothing makes this variable Nothing rather than leaving it
        ' empty, and that value is passed on unchanged in the event.
        Dim NomeServer As String = ""
        ' Like the server name, this comes from the selected node's Tag and not from any setting
        ' of the control, so two nodes of the same tree can send their queries to different
        ' databases.
        Dim NomeDataBase As String = ""
        ' Holds the reference read once from Albero.SelectedNode. Every later Tag and Text read
        ' goes through it, so all values used in one call come from the same node object.
        Dim NodoSelezionato As TreeNode
        ' Assigning Nothing to an enum variable gives it the value zero. It is overwritten from
        ' the node's Tag before it is used.
        Dim TipoNodo As TipoNodoAlberoStruttura = Nothing
        ' Database version of the node's server. It is passed on in the event and, for
        ' support-group nodes only, compared with 3.5.0 to choose between two forms of the filter.
        Dim Versione As Version
        ' Begins as the select clause of the list query. The chosen case then extends it in place
        ' with FROM, joins, WHERE and ORDER BY, so by the time the event is raised it holds the
        ' complete list SQL.
        Dim CriterioQuery As String = ""
        ' Has the same double role for the count query: it starts as the select clause set just
        ' below and ends as the full count SQL.
        Dim CampiConta As String = ""
        Dim FromQuery As String = ""
        ' Every case starts this with a plain assignment and then appends to it. The first two
        ' joins are the same in all cases. Only the disposal-year case and the three service-group
        ' cases add a third table.
        Dim JoinQuery As String = ""
        ' Left empty only in the global case when the user answers Yes, which makes both queries
        ' read every joined row of every organisation.
        Dim WhereQuery As String = ""
        ' Every case that builds queries assigns the same ordering by organisation name.
        Dim OrderQuery As String = ""
        ' Title for the result. It is built from a resource string and, in most cases, the text
        ' shown on the node.
        Dim TitoloQuery As String = ""
        ' A node must be selected. With none, the Tag read on the next line throws a
        ' NullReferenceException before anything is built or asked.
        NodoSelezionato = Albero.SelectedNode
        ' Tag is read late bound, so every member read from it here and below is looked up at run
        ' time. A Tag object lacking a member throws only when that line runs, not at compile
        ' time.
        Versione = NodoSelezionato.Tag.VersioneDataBase
        ' The late-bound Tag value is converted to the enum at run time. A value that cannot be
        ' converted throws here, before any prompt appears.
        TipoNodo = NodoSelezionato.Tag.TipoNodo
        ' Read for every node type, including the three at the end that raise nothing. The Tag of
        ' any node reaching this method therefore needs all four of these members.
        NomeServer = NodoSelezionato.Tag.NomeServer
        NomeDataBase = NodoSelezionato.Tag.NomeDataBase
        ' The count query never gets ORDER BY. SQL Server rejects ordering a count(*) by a column
        ' that is neither aggregated nor grouped, so OrderQuery is appended to the list query
        ' only.
        CampiConta = "Select count(*) as NumeroRecord"
        ' Only the disposal-year case joins StoricoTrasferimenti, which has one row per transfer.
        ' Without distinct, hardware moved into the disposal station more than once would be
        ' listed once per such transfer. The keyword goes into the list query; that case sets
        ' its own CampiConta, which counts distinct hardware.
        If TipoNodo = TipoNodoAlberoStruttura.AnnoScaricoHardware Then
            ' distinct compares every selected column. None of them comes from
            ' StoricoTrasferimenti, so the copies produced by several transfer rows are identical
            ' and collapse into one. Adding a StoricoTrasferimenti column to the list would stop
            ' that collapse.
            CriterioQuery = "select distinct"
        Else
            ' Plain select keeps every joined row. With only the Organizzazioni and Postazioni
            ' joins, there is one row per Hardware row as long as each key pair matches a single
            ' row in those tables.
            CriterioQuery = "select"
        End If
        ' Each fragment starts with a space because the pieces are joined with no separator.
        ' Dropping the space glues two tokens together. This column list is shared by every case
        ' below, so adding or removing a column here changes the list for all node types.
        CriterioQuery += " Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
        ' The location keys come from the joined Postazioni row, not from Hardware. This is one
        ' reason the Postazioni join is kept even in cases that do not filter on location.
        CriterioQuery += " Postazioni.SIDArea, Postazioni.SIDSito,"
        ' These are the same Postazioni columns the building, floor and room cases filter on, so
        ' in those cases the listed values always equal the id of the selected node.
        CriterioQuery += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
        ' SIDPostazione here is the Hardware column. The disposal exclusions compare this same
        ' column, while the station cases compare the Postazioni key that the join makes equal to
        ' it.
        CriterioQuery += " Hardware.SIDPostazione, Hardware.SIDHardware,"
        ' Type, producer and model identifiers: the columns filtered by the hardware-type case,
        ' the producer case and the three model cases.
        CriterioQuery += " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
        ' The two inheritance flags and the owner station are returned as stored. Nothing in these
        ' queries applies them to the other columns.
        CriterioQuery += " Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, Hardware.SIDPostazioneProprietario,"
        ' The three cost-centre levels, matched level by level in the three CentroCosto cases.
        CriterioQuery += " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
        ' Contract, priority and coverage, matched by the contract-related cases. The accented
        ' column name must be written exactly as the table defines it.
        CriterioQuery += " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
        ' Supplier and support group are listed, but the two support group type columns that
        ' several cases filter on are not. A column used in WHERE does not need to appear in the
        ' select list.
        CriterioQuery += " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
        ' Delivery note, delivery date and warranty start come back as stored values. The computed
        ' warranty expiry appears later in the list under its own alias.
        CriterioQuery += " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
        ' The trailing space here and the leading space of the next fragment give two spaces in a
        ' row, which SQL ignores.
        CriterioQuery += " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
        CriterioQuery += " Hardware.DataUltimoAggiornamentoAutomatico, "
        CriterioQuery += " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
        ' From here to the IP addresses, the columns describe the machine's system and network
        ' identity. They are read straight from Hardware with no conversion.
        CriterioQuery += " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
        CriterioQuery += " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
        CriterioQuery += " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
        ' RAM and CPU figures are returned in whatever unit the table stores. No arithmetic is
        ' done on them in these queries.
        CriterioQuery += " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
        CriterioQuery += " Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU,"
        ' Three address columns: one MAC address and one address for each IP family.
        CriterioQuery += " Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
        ' Stored asset and serial numbers. The detected counterparts come later in the list, next
        ' to the UUID.
        CriterioQuery += " Hardware.Matricola, Hardware.SerialNumber,"
        ' Note ends with a comma because the operator expression on the next fragment continues
        ' the same list.
        CriterioQuery += " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
        ' suser_sname turns the stored login SID into a login name, or NULL when the server cannot
        ' resolve it. This expression and the one for SIDOperatoreCreazione have no alias. Their
        ' result columns are therefore unnamed and can only be read by position.
        CriterioQuery += " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
        ' A scalar function evaluated once for every returned row. Its result is named
        ' DataScadenzaGaranzia, a column that exists in no table.
        CriterioQuery += " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
        ' The stored UUID is returned beside the detected asset number, serial number and UUID, so
        ' the stored and detected values arrive in the same row.
        CriterioQuery += " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
        ' Keeps the same order as the modification pair: operator first, then date.
        CriterioQuery += " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
        ' Producer and model descriptions as detected. These are separate from the producer and
        ' model identifier columns earlier in the list.
        CriterioQuery += " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
        ' Mobile identifiers, returned as stored.
        CriterioQuery += " Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
        ' Each of the three flag identifiers is paired with its note. The three Flag cases filter
        ' on the identifier only.
        CriterioQuery += " Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
        CriterioQuery += " Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
        ' Last column: it has no trailing comma because FROM follows directly. Any column appended
        ' after it needs a comma added here.
        CriterioQuery += " Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware"
        ' Every case reuses this FROM; only the joins and filters differ from case to case.
        FromQuery = " from Hardware"
        ' These four are shared across all cases, and each case assigns only the ones it uses.
        ' UUIDGruppoSupport1 holds whichever identifier that case filters on: SIDArea, SIDSito,
        ' SIDBuilding, SIDPiano, SIDRoom, SIDPostazione or SIDTipoGruppoSupporto1.
        Dim UUIDOrganizzazione As Guid
        Dim UUIDGruppoSupport1 As Guid
        ' Read only by the two second-level support group cases.
        Dim UUIDGruppoSupport2 As Guid
        ' Read only by the GruppoSupportoHardware case, in both of its version branches.
        Dim UUIDGruppoSupporto As Guid
        ' Each case builds its own join and filter and raises the event itself; nothing after End
        ' Select runs a query. Every branch inner-joins Organizzazioni, and also Postazioni on
        ' both organisation and station. Hardware whose station row is missing in its own
        ' organisation therefore never appears, in either the list or the count.
        Select Case TipoNodo
            ' Five node types share this branch and build the same two queries with the same
            ' title. The node type itself is not passed in the event, so its handler cannot tell
            ' these five apart. With no organisation filter, rows of every organisation come back,
            ' grouped by organisation name.
            Case TipoNodoAlberoStruttura.HardwareGlobale, TipoNodoAlberoStruttura.HardwareGlobaleAttivo, TipoNodoAlberoStruttura.HardwareGlobaleCompleto, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy
                ' With no organisation filter, this join is what supplies the name used for
                ' ordering. Hardware whose organisation has no row in Organizzazioni drops out of
                ' both queries.
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                ' Matching on both columns ties each station to its organisation. A station id
                ' that occurs in two organisations joins only the row belonging to the hardware's
                ' own organisation.
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' The prompt is modal and is shown every time this node is selected. Question and
                ' YesNo are added as integers and cast back because MsgBoxStyle values combine as
                ' flags. Only No narrows the set; Yes leaves disposed items in.
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    ' This case has no other condition, so the filter must open with where. Every
                    ' other case appends with and. Copying this line into another case, or adding
                    ' a filter before it here, requires changing that keyword.
                    WhereQuery = " where Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                ' Ordering is by organisation name only. Rows within one organisation come back in
                ' no guaranteed order.
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                ' Both texts are assembled only after WhereQuery is complete, so the answer to the
                ' prompt reaches the count and the list alike.
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                ' No node text is appended to this title, unlike most cases below.
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_globale
                ' VB raises the event synchronously. With no handler attached, nothing happens and
                ' no error is shown. ConnectionTimeOut_internal is passed through unchanged.
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' One organisation, every station in it. The Tag supplies only the organisation id.
            Case TipoNodoAlberoStruttura.OrganizzazioneHardware
                ' The late-bound value is converted to Guid here. A Tag whose SIDOrganizzazione
                ' cannot be converted throws before the prompt is shown.
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' Guid.ToString gives the hyphenated 36-character form, which SQL Server converts
                ' to uniqueidentifier when comparing it with the column. In every case except the
                ' global one, the organisation condition comes first.
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                ' MsgBoxStyle.Question is 32 and MsgBoxStyle.YesNo is 4. The two share no bit, so
                ' their sum, 36, is the same as Question Or YesNo.
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    ' Compares Hardware.SIDPostazione, which the join makes equal to
                    ' Postazioni.SIDPostazione, so excluding on either column removes the same
                    ' rows.
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                ' The filter fixes one organisation id, so when that id has a single
                ' Organizzazioni row the sort key is the same on every row. The order of rows
                ' among themselves is then left to the server.
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                ' Count and list are built from the same WhereQuery after the prompt. Outside the
                ' disposal-year case, count(*) therefore equals the number of rows the list query
                ' returns.
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                ' The title is the resource text followed by a space and the node's displayed
                ' text.
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_organizzazione + " " + NodoSelezionato.Text
                ' The argument order is fixed by the event: version, server, database, timeout,
                ' count SQL, list SQL and title.
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' The location cases from here down to the service groups never ask about disposed
            ' items. Disposed hardware is included whenever its station matches the filter.
            Case TipoNodoAlberoStruttura.AreaHardware
                ' An area node's Tag must carry SIDArea as well as SIDOrganizzazione; both are
                ' read before any SQL is built.
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                ' The shared Guid slot holds the area id in this case. It is read only by this
                ' case's WHERE text.
                UUIDGruppoSupport1 = NodoSelezionato.Tag.SIDArea
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                ' The area is taken from the joined station row, not from Hardware. Hardware
                ' therefore follows the area of the station it currently sits in.
                WhereQuery += "   and Postazioni.SIDArea = '" + UUIDGruppoSupport1.ToString + "'"
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                ' Hardware of every station in the area is included, whatever the site, building,
                ' floor or room of that station.
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                ' Resource text for area lists, followed by a space and the node text.
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_area + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Site filter: every station whose Postazioni.SIDSito matches, whatever its building,
            ' floor or room.
            Case TipoNodoAlberoStruttura.SitoHardware
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                ' The shared slot now holds the site id taken from the Tag.
                UUIDGruppoSupport1 = NodoSelezionato.Tag.SIDSito
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                ' As with the area, the site comes from the station row, so hardware follows the
                ' site of its current station.
                WhereQuery += "   and Postazioni.SIDSito = '" + UUIDGruppoSupport1.ToString + "'"
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_sito + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Building filter: every station in the building, on any floor and in any room.
            Case TipoNodoAlberoStruttura.BuildingHardware
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                UUIDGruppoSupport1 = NodoSelezionato.Tag.SIDBuilding
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                ' Compared on the joined station row, like the other location levels.
                WhereQuery += "   and Postazioni.SIDBuilding = '" + UUIDGruppoSupport1.ToString + "'"
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_building + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Floor filter: every station on that floor, in any room.
            Case TipoNodoAlberoStruttura.PianoHardware
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                UUIDGruppoSupport1 = NodoSelezionato.Tag.SIDPiano
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                ' The floor id taken from the Tag must match the station's own floor column.
                WhereQuery += "   and Postazioni.SIDPiano = '" + UUIDGruppoSupport1.ToString + "'"
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_piano + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Room filter: every station in that room.
            Case TipoNodoAlberoStruttura.RoomHardware
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                UUIDGruppoSupport1 = NodoSelezionato.Tag.SIDRoom
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                ' The room id from the Tag is compared with the station row, so every station in
                ' the room contributes its hardware.
                WhereQuery += "   and Postazioni.SIDRoom = '" + UUIDGruppoSupport1.ToString + "'"
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_room + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Single-station filter. The Tag supplies the organisation and the station id.
            Case TipoNodoAlberoStruttura.PostazioneHardware
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                UUIDGruppoSupport1 = NodoSelezionato.Tag.SIDPostazione
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' The organisation condition comes first, as in every case except the global one.
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                ' The join already makes Postazioni.SIDPostazione equal Hardware.SIDPostazione, so
                ' this picks the hardware of a single station.
                WhereQuery += "   and Postazioni.SIDPostazione = '" + UUIDGruppoSupport1.ToString + "'"
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_postazione + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Same filter as the station case, but on the fixed GUID_POSTAZIONE_CARICO rather than
            ' a station read from the Tag. The Tag supplies only the organisation.
            Case TipoNodoAlberoStruttura.PostazioneCaricoHardware
                ' The Tag supplies only the organisation. The station is the fixed
                ' GUID_POSTAZIONE_CARICO value, so every such node of one organisation yields the
                ' same SQL and differs only in title.
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                ' Compared on the Postazioni key, which the join makes equal to the hardware's own
                ' station column.
                WhereQuery += "   and Postazioni.SIDPostazione = '" + GUID_POSTAZIONE_CARICO.ToString + "'"
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                ' The Carico and disposal cases reuse the per-station title resource, with the
                ' node text appended.
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_postazione + " " + NodoSelezionato.Text
                ' Raised once for this node, with no prompt shown, because the filter already pins
                ' one station.
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' No prompt here. Answering No would add a condition excluding the very station this
            ' case selects, leaving no rows.
            Case TipoNodoAlberoStruttura.PostazioneScaricoHardware
                ' Lists the hardware now in the fixed disposal station of the node's organisation.
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                ' The same GUID_POSTAZIONE_SCARICO_250 value that the No answer excludes in other
                ' cases, used here as an equality.
                WhereQuery += "   and Postazioni.SIDPostazione = '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_postazione + " " + NodoSelezionato.Text
                ' Count and list cover the same rows, since this case has no extra join.
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Lists hardware that meets three conditions. It sits in the disposal station now, it
            ' has a transfer record into that station, and its last move per
            ' dbo.FNHardwareLastMove fell in the year shown on the node.
            Case TipoNodoAlberoStruttura.AnnoScaricoHardware
                ' Only the organisation comes from the Tag; the year is read from the node text
                ' further down.
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' Adds one row per transfer record of the hardware; see the distinct set at the
                ' top of the method.
                JoinQuery += " inner join StoricoTrasferimenti"
                ' Transfer rows are matched on organisation and hardware only. Nothing limits them
                ' to the latest transfer, so every past transfer of the item joins here.
                JoinQuery += "   on Hardware.SIDOrganizzazione = StoricoTrasferimenti.SIDOrganizzazione"
                JoinQuery += "   and Hardware.SIDHardware = StoricoTrasferimenti.SIDHardware"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                ' The current station must be the disposal one. Hardware moved out again after
                ' disposal drops out, even when a transfer into the disposal station exists for
                ' it.
                WhereQuery += "   and Postazioni.SIDPostazione = '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                ' At least one transfer record must have the disposal station as its destination.
                ' Hardware placed there without such a record is left out.
                WhereQuery += "   and StoricoTrasferimenti.SIDPostazioneA = '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                ' Val reads the leading number of the node text: "2019" gives 2019, and so does
                ' "2019 (12)". Text not starting with digits gives 0, which matches no year. Val
                ' returns a Double. The invariant culture writes any fraction with a point rather
                ' than a comma, so the SQL keeps a single numeric literal. The function in this
                ' condition runs once per candidate row.
                WhereQuery += "   and year(dbo.FNHardwareLastMove(Hardware.SIDOrganizzazione, Hardware.SIDHardware)) = " + Val(NodoSelezionato.Text).ToString(Globalization.CultureInfo.InvariantCulture)
                ' Ordering is allowed alongside select distinct because the sorted column is
                ' itself in the select list. Sorting on a column outside the list would make SQL
                ' Server reject the list query.
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                ' The organisation is fixed by the filter, so each hardware item is counted once.
                CampiConta = "Select count(distinct Hardware.SIDHardware) as NumeroRecord"
                ' Example: an item moved into the disposal station twice, whose last move fell in
                ' 2019, under the node "2019". The join gives 2 rows and both pass the filter.
                ' count(*) would give 2, but this count gives 1, and the distinct list shows 1
                ' row.
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                ' A dedicated resource for the disposal year, followed by the node text that also
                ' supplied the year.
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_postazione_scarico_anno + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Filters on the fixed room GUID_ROOM_INGRESSO rather than on anything from the Tag
            ' except the organisation. The title carries no node text.
            Case TipoNodoAlberoStruttura.IngressoHardware
                ' The fixed room replaces any location from the Tag, so every station in that room
                ' of the organisation contributes its hardware.
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                ' Compared on the joined station row's room, like the room case, but against the
                ' constant.
                WhereQuery += "   and Postazioni.SIDRoom = '" + GUID_ROOM_INGRESSO.ToString + "'"
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                ' No node text is appended, so every such node gets the same title.
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_postazioni_in_ingresso
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' The link table holds one row per membership entry. Hardware with several entries
            ' under the same service group appears once per entry, in both list and count, because
            ' only the disposal-year case uses distinct.
            Case TipoNodoAlberoStruttura.GruppoDiServiziHardware
                ' Declared inside this Case block, so it is scoped to this case. The next two
                ' cases can declare the same name without clashing.
                Dim UUIDGruppoDiServizi As Guid
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                UUIDGruppoDiServizi = NodoSelezionato.Tag.SIDGruppoDiServizi
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' Joined on organisation and hardware only. The group id is tested in WHERE, which
                ' for an inner join gives the same rows as putting it in the ON clause.
                JoinQuery += " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                ' The group is matched on the link table, not on Hardware, so only hardware with
                ' an entry for this group appears.
                WhereQuery += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" + UUIDGruppoDiServizi.ToString + "'"
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_gruppo_di_servizi + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Narrows to one enterprise service within the group. Both link columns must match the
            ' Tag values.
            Case TipoNodoAlberoStruttura.ServizioEnterpriseHardware
                ' Besides the organisation, the Tag must expose both the group and the enterprise
                ' service ids.
                Dim UUIDGruppoDiServizi As Guid
                Dim UUIDServizioEnterprise As Guid
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                UUIDGruppoDiServizi = NodoSelezionato.Tag.SIDGruppoDiServizi
                UUIDServizioEnterprise = NodoSelezionato.Tag.SIDServizioEnterprise
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                JoinQuery += " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                WhereQuery += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" + UUIDGruppoDiServizi.ToString + "'"
                ' Adding the service column narrows the entries found by the group case to a
                ' single service within it.
                WhereQuery += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" + UUIDServizioEnterprise.ToString + "'"
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_servizio_enterprise + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Narrows further to one object group. All three link columns together select the
            ' entries.
            Case TipoNodoAlberoStruttura.GruppoDiOggettiHardware
                ' Reads four Tag members, one more than the service case.
                Dim UUIDGruppoDiServizi As Guid
                Dim UUIDServizioEnterprise As Guid
                Dim UUIDGruppoDiOggetti As Guid
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                UUIDGruppoDiServizi = NodoSelezionato.Tag.SIDGruppoDiServizi
                UUIDServizioEnterprise = NodoSelezionato.Tag.SIDServizioEnterprise
                UUIDGruppoDiOggetti = NodoSelezionato.Tag.SIDGruppoDiOggetti
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                JoinQuery += " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                WhereQuery += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" + UUIDGruppoDiServizi.ToString + "'"
                WhereQuery += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" + UUIDServizioEnterprise.ToString + "'"
                ' With all three link columns fixed, an item appears once for each entry that
                ' carries this exact group, service and object group.
                WhereQuery += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" + UUIDGruppoDiOggetti.ToString + "'"
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_gruppo_di_oggetti + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Both the first- and second-level support group type columns of Hardware must match
            ' the values in the Tag.
            Case TipoNodoAlberoStruttura.GruppoSupporto2OrganizzazioneHardware
                ' Matches both support group type levels stored on Hardware, then offers the
                ' disposal prompt.
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                UUIDGruppoSupport1 = NodoSelezionato.Tag.SIDTipoGruppoSupporto1
                UUIDGruppoSupport2 = NodoSelezionato.Tag.SIDTipoGruppoSupporto2
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                ' Compared on Hardware columns that are not in the select list, so the listed rows
                ' do not show the values they were filtered on.
                WhereQuery += "   and Hardware.SIDTipoGruppoSupporto1 = '" + UUIDGruppoSupport1.ToString + "'"
                WhereQuery += "   and Hardware.SIDTipoGruppoSupporto2 = '" + UUIDGruppoSupport2.ToString + "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_secondo_livello + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' All four Tag members are read before the version is checked. Even for an older
            ' database, the Tag must therefore carry both type ids.
            Case TipoNodoAlberoStruttura.GruppoSupportoHardware
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                UUIDGruppoSupport1 = NodoSelezionato.Tag.SIDTipoGruppoSupporto1
                UUIDGruppoSupport2 = NodoSelezionato.Tag.SIDTipoGruppoSupporto2
                UUIDGruppoSupporto = NodoSelezionato.Tag.SIDGruppoSupporto
                If Versione < New Version(3, 5, 0) Then
                    JoinQuery = " inner join Organizzazioni"
                    JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinQuery += " inner join Postazioni"
                    JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ' Both branches build the same joins; only WHERE differs. The older form
                    ' matches the support group id alone, with no type-level conditions.
                    WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                    WhereQuery += "   and Hardware.SIDGruppoSupporto = '" + UUIDGruppoSupporto.ToString + "'"
                Else
                    JoinQuery = " inner join Organizzazioni"
                    JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinQuery += " inner join Postazioni"
                    JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ' From 3.5.0 on, the group must also match both type levels. The order of
                    ' these and-joined conditions does not change the result.
                    WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                    WhereQuery += "   and Hardware.SIDTipoGruppoSupporto2 = '" + UUIDGruppoSupport2.ToString + "'"
                    WhereQuery += "   and Hardware.SIDTipoGruppoSupporto1 = '" + UUIDGruppoSupport1.ToString + "'"
                    WhereQuery += "   and Hardware.SIDGruppoSupporto = '" + UUIDGruppoSupporto.ToString + "'"
                End If
                ' The prompt comes after the version branch, so its condition is appended to
                ' either form of WhereQuery.
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_gruppo_di_supporto + " " + NodoSelezionato.Text
                ' The support group title, followed by the node text, for either version branch.
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)

            ' A Dim placed after a statement inside the Case is allowed; the variable exists only
            ' within this case.
            Case TipoNodoAlberoStruttura.FornitoreHardware
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                Dim UUIDFornitore As Guid
                UUIDFornitore = NodoSelezionato.Tag.SIDFornitore

                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                ' The supplier id from the Tag is compared with the Hardware column, which is also
                ' returned in the select list.
                WhereQuery += "   and Hardware.SIDFornitore = '" + UUIDFornitore.ToString + "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_fornitore + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Hardware type filter within one organisation, with the disposal prompt.
            Case TipoNodoAlberoStruttura.TipoHardware
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                Dim UUIDTipoHardware As Guid
                UUIDTipoHardware = NodoSelezionato.Tag.SIDTipoHardware
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                ' Only the type is fixed, so hardware of every producer and model of that type is
                ' included.
                WhereQuery += "   and Hardware.SIDTipoHardware = '" + UUIDTipoHardware.ToString + "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_tipo_hardware + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' The producer filter also keeps the hardware type condition, so both must match the
            ' Tag.
            Case TipoNodoAlberoStruttura.ProduttoreHardware
                Dim UUIDTipoHardware As Guid
                Dim UUIDProduttoreHardware As Guid
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                UUIDTipoHardware = NodoSelezionato.Tag.SIDTipoHardware
                UUIDProduttoreHardware = NodoSelezionato.Tag.SIDProduttoreHardware
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                WhereQuery += "   and Hardware.SIDTipoHardware = '" + UUIDTipoHardware.ToString + "'"
                ' Producer is matched together with type, so a producer id paired in the Tag with
                ' another type matches nothing.
                WhereQuery += "   and Hardware.SIDProduttoreHardware = '" + UUIDProduttoreHardware.ToString + "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_produttore + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Model filter: type, producer and model all come from the Tag.
            Case TipoNodoAlberoStruttura.ModelloHardware
                Dim UUIDTipoHardware As Guid
                Dim UUIDProduttoreHardware As Guid
                Dim UUIDModelloHardware As Guid
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                UUIDTipoHardware = NodoSelezionato.Tag.SIDTipoHardware
                UUIDProduttoreHardware = NodoSelezionato.Tag.SIDProduttoreHardware
                UUIDModelloHardware = NodoSelezionato.Tag.SIDModelloHardware
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                WhereQuery += "   and Hardware.SIDTipoHardware = '" + UUIDTipoHardware.ToString + "'"
                WhereQuery += "   and Hardware.SIDProduttoreHardware = '" + UUIDProduttoreHardware.ToString + "'"
                ' Each level repeats the ones above it. A model id that the Tag pairs with a
                ' different type or producer than the Hardware row carries matches no row.
                WhereQuery += "   and Hardware.SIDModelloHardware = '" + UUIDModelloHardware.ToString + "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_modello + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Reads the Accessorio members of the Tag, but filters the same Hardware columns as
            ' the model case and uses the same title resource.
            Case TipoNodoAlberoStruttura.ModelloAccessorioHardware
                Dim UUIDTipoHardware As Guid
                Dim UUIDProduttoreHardware As Guid
                Dim UUIDModelloHardware As Guid
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                ' For an accessory-model node, the Tag must expose these three Accessorio members;
                ' a Tag without them throws here at run time.
                UUIDTipoHardware = NodoSelezionato.Tag.SIDTipoHardwareAccessorio
                UUIDProduttoreHardware = NodoSelezionato.Tag.SIDProduttoreHardwareAccessorio
                UUIDModelloHardware = NodoSelezionato.Tag.SIDModelloHardwareAccessorio
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                WhereQuery += "   and Hardware.SIDTipoHardware = '" + UUIDTipoHardware.ToString + "'"
                WhereQuery += "   and Hardware.SIDProduttoreHardware = '" + UUIDProduttoreHardware.ToString + "'"
                WhereQuery += "   and Hardware.SIDModelloHardware = '" + UUIDModelloHardware.ToString + "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                ' Because the resource is the same and only the node text follows it, a model node
                ' and an accessory or master node with equal text produce identical titles.
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_modello + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Reads the Master members of the Tag, but filters the same Hardware columns as the
            ' model case and uses the same title resource.
            Case TipoNodoAlberoStruttura.ModelloHardwareMaster
                Dim UUIDTipoHardware As Guid
                Dim UUIDProduttoreHardware As Guid
                Dim UUIDModelloHardware As Guid
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                ' The Master members are read late bound. A Tag without them throws at this line,
                ' before any prompt.
                UUIDTipoHardware = NodoSelezionato.Tag.SIDTipoHardwareMaster
                UUIDProduttoreHardware = NodoSelezionato.Tag.SIDProduttoreHardwareMaster
                UUIDModelloHardware = NodoSelezionato.Tag.SIDModelloHardwareMaster
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                WhereQuery += "   and Hardware.SIDTipoHardware = '" + UUIDTipoHardware.ToString + "'"
                WhereQuery += "   and Hardware.SIDProduttoreHardware = '" + UUIDProduttoreHardware.ToString + "'"
                WhereQuery += "   and Hardware.SIDModelloHardware = '" + UUIDModelloHardware.ToString + "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_modello + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Matches on the value stored in Hardware.SIDCentroCosto.
            Case TipoNodoAlberoStruttura.CentroCosto1Hardware
                Dim UUIDCentroCosto1 As Guid
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                ' The Tag member has the same name as the Hardware column it is compared with.
                UUIDCentroCosto1 = NodoSelezionato.Tag.SIDCentroCosto
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                ' Only the first level is fixed, so hardware under any second or third level of
                ' this cost centre is included.
                WhereQuery += "   and Hardware.SIDCentroCosto = '" + UUIDCentroCosto1.ToString + "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_primo_livello + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' The second level repeats the first-level condition, so both columns must match the
            ' Tag.
            Case TipoNodoAlberoStruttura.CentroCosto2Hardware
                Dim UUIDCentroCosto1 As Guid
                Dim UUIDCentroCosto2 As Guid
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                UUIDCentroCosto1 = NodoSelezionato.Tag.SIDCentroCosto
                ' The second level comes from the Tag member SIDCentroSubCosto and is compared
                ' with the column of the same name.
                UUIDCentroCosto2 = NodoSelezionato.Tag.SIDCentroSubCosto
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                WhereQuery += "   and Hardware.SIDCentroCosto = '" + UUIDCentroCosto1.ToString + "'"
                ' Any third level under this second level is included.
                WhereQuery += "   and Hardware.SIDCentroSubCosto = '" + UUIDCentroCosto2.ToString + "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_secondo_livello + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' The third level repeats both upper levels, so all three columns must match the Tag.
            Case TipoNodoAlberoStruttura.CentroCosto3Hardware
                Dim UUIDCentroCosto1 As Guid
                Dim UUIDCentroCosto2 As Guid
                Dim UUIDCentroCosto3 As Guid
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                UUIDCentroCosto1 = NodoSelezionato.Tag.SIDCentroCosto
                UUIDCentroCosto2 = NodoSelezionato.Tag.SIDCentroSubCosto
                ' The third level comes from SIDCentroSubSubCosto; all three levels are read from
                ' the same Tag.
                UUIDCentroCosto3 = NodoSelezionato.Tag.SIDCentroSubSubCosto
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                WhereQuery += "   and Hardware.SIDCentroCosto = '" + UUIDCentroCosto1.ToString + "'"
                WhereQuery += "   and Hardware.SIDCentroSubCosto = '" + UUIDCentroCosto2.ToString + "'"
                WhereQuery += "   and Hardware.SIDCentroSubSubCosto = '" + UUIDCentroCosto3.ToString + "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_terzo_livello + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Contract filter within one organisation, with the disposal prompt.
            Case TipoNodoAlberoStruttura.ContrattoHardware
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                Dim UUIDContratto As Guid
                UUIDContratto = NodoSelezionato.Tag.SIDContratto
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                ' Only the contract is fixed, so every priority and coverage under it is included.
                WhereQuery += "   and Hardware.SIDContratto = '" + UUIDContratto.ToString + "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_contratto + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Coverage is matched within the contract from the same Tag, so both columns must
            ' match.
            Case TipoNodoAlberoStruttura.TipoCoperturaHardware
                Dim UUIDContratto As Guid
                Dim UUIDCopertura As Guid
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                UUIDContratto = NodoSelezionato.Tag.SIDContratto
                ' Both the contract and the coverage id are read from the same Tag.
                UUIDCopertura = NodoSelezionato.Tag.SIDCopertura
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                WhereQuery += "   and Hardware.SIDContratto = '" + UUIDContratto.ToString + "'"
                ' A coverage id that the Tag pairs with a different contract than the Hardware row
                ' carries matches nothing.
                WhereQuery += "   and Hardware.SIDCopertura = '" + UUIDCopertura.ToString + "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_tipo_copertura + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Priority is matched within the contract from the same Tag. The column name contains
            ' an accented letter and is sent as is in the SQL text.
            Case TipoNodoAlberoStruttura.TipoPrioritàHardware
                Dim UUIDContratto As Guid
                Dim UUIDPriorita As Guid
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                UUIDContratto = NodoSelezionato.Tag.SIDContratto
                ' The Tag member keeps the accented name, like the column; late binding looks it
                ' up by that exact name.
                UUIDPriorita = NodoSelezionato.Tag.SIDPriorità
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                WhereQuery += "   and Hardware.SIDContratto = '" + UUIDContratto.ToString + "'"
                ' Priority is matched only together with the contract above it.
                WhereQuery += "   and Hardware.SIDPriorità = '" + UUIDPriorita.ToString + "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_tipo_priorità + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)

            ' Filters on the first-level support group type only, so any second-level type under
            ' it is included.
            Case TipoNodoAlberoStruttura.GruppoSupport1OrganizzazioneHardware
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                ' Only the first-level type is read from the Tag, unlike the second-level case,
                ' which reads both levels.
                UUIDGruppoSupport1 = NodoSelezionato.Tag.SIDTipoGruppoSupporto1
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                ' Compared on a Hardware column that the select list does not return.
                WhereQuery += "   and Hardware.SIDTipoGruppoSupporto1 = '" + UUIDGruppoSupport1.ToString + "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_primo_livello + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)

            ' All three flag cases share one title resource; only the appended node text tells
            ' them apart.
            Case TipoNodoAlberoStruttura.Flag1Hardware
                Dim UUIDFlagHardware As Guid
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                ' The first flag identifier from the Tag is compared with its own Hardware column;
                ' the flag notes are not filtered.
                UUIDFlagHardware = NodoSelezionato.Tag.SIDFlag1Hardware
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                WhereQuery += "   and Hardware.SIDFlag1Hardware = '" + UUIDFlagHardware.ToString + "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                ' The flag title resource, followed by the node text.
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_flag + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Same shape as the first flag case, but on the second flag column and its Tag member.
            Case TipoNodoAlberoStruttura.Flag2Hardware
                Dim UUIDFlagHardware As Guid
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                ' A Tag without SIDFlag2Hardware throws here at run time.
                UUIDFlagHardware = NodoSelezionato.Tag.SIDFlag2Hardware
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                WhereQuery += "   and Hardware.SIDFlag2Hardware = '" + UUIDFlagHardware.ToString + "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_flag + " " + NodoSelezionato.Text
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)
            ' Same shape again, on the third flag column and its Tag member.
            Case TipoNodoAlberoStruttura.Flag3Hardware
                Dim UUIDFlagHardware As Guid
                UUIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                UUIDFlagHardware = NodoSelezionato.Tag.SIDFlag3Hardware
                JoinQuery = " inner join Organizzazioni"
                JoinQuery += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinQuery += " inner join Postazioni"
                JoinQuery += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                JoinQuery += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                WhereQuery = " where Hardware.SIDOrganizzazione = '" + UUIDOrganizzazione.ToString + "'"
                WhereQuery += "   and Hardware.SIDFlag3Hardware = '" + UUIDFlagHardware.ToString + "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, CType(CInt(MsgBoxStyle.Question) + CInt(MsgBoxStyle.YesNo), MsgBoxStyle), My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    WhereQuery += " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If
                OrderQuery = " order by Organizzazioni.DescrizioneOrganizzazione"
                CampiConta = CampiConta + FromQuery + JoinQuery + WhereQuery
                CriterioQuery = CriterioQuery + FromQuery + JoinQuery + WhereQuery + OrderQuery
                TitoloQuery = My.Resources.Elenco_oggetti_hardware_per_flag + " " + NodoSelezionato.Text
                ' Raised once, after the prompt's answer has been added to both queries.
                RaiseEvent RichiestaQueryHardware250(Versione, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiConta, CriterioQuery, TitoloQuery)

            ' These node types are matched but build nothing, show no prompt and raise no event.
            Case TipoNodoAlberoStruttura.SubOrganizzazioniHardware
            ' In Visual Basic a Case block never falls through to the next one, so an empty Case
            ' simply ends the Select with nothing built or raised.
            Case TipoNodoAlberoStruttura.SupportoOrganizzazioniHardware
            ' Like the two cases above, the node is read but leaves every query text unused.
            Case TipoNodoAlberoStruttura.InstallatoreOrganizzazioniHardware
        End Select
    End Sub
#End Region

End Class

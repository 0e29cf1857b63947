' Builds two SQL texts for the node selected in the structure tree. One counts rows of the
' Postazioni table in the database that node belongs to, and the other lists them. Both are handed
' out through the RichiestaQueryPostazioni250 event instead of being run here. The selected node's
' Tag carries the server, the database, the schema version, the node type and the GUID keys of the
' branch the node stands for. The node type picks one Case, which adds a join and a where clause
' built from those keys. Both texts share the same from, join and where parts, so the count
' describes the rows the select returns, and only the select gets an order by.
Imports LanleRix.Reports
Imports LanleRix.ImageControls
Imports LanleRix.Struttura.FunzioniRentador
Imports LanleRix.StoredProcedures
Imports LanleRix.UserControlS
Imports LanleRix.Registry
Imports LanleRix.Utility
Imports LanleRix.Articoli.FunzioniRentador
Imports LanleRix.ModuliStampa.BarCode
Imports LanleRix.ModuliStampa.Common
Imports LanleRix.Forms
Imports LanleRix.Struttura.Asset.AssetCommon
Imports LanleRix.AssetInventari.GestoreInventario
Imports LanleRix.Sicurezza.SicurezzaFunzioniRentador
Imports LanleRix.ImportExport.FunzioniRentador
Imports System.Array
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports LanleRix.Magazzino.FunzioniRentador

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Enumerazione di tutti gli oggetti"

    ''' <summary>
    ''' Effettua l'enumerazione di tutte le postazioni per database 250
    ''' </summary>
    Private Sub EnumeraPostazioniTutte250()
        ' Server and database names start empty and are overwritten from the node's Tag before
        ' use. They are forwarded unchanged in the event, so the target database is the one the
        ' selected node belongs to, not a fixed connection of the control.
        Dim NomeServer As String = ""
        Dim NomeDataBase As String = ""
        ' Declared with Nothing, which for an enumeration means its zero value. It is reassigned
        ' from the Tag before the Select Case reads it.
        Dim TipoNodo As TipoNodoAlberoStruttura = Nothing
        Dim currentNode As TreeNode
        ' The schema version does not shape the SQL built here; it is only passed on with the
        ' event.
        Dim VersioneDatabase As Version

        ' Every query fragment begins with a space so that plain concatenation keeps keywords
        ' apart. For example, "Select count(*) as NumeroRecord" & " from Postazioni" gives "...
        ' NumeroRecord from Postazioni". A new fragment must keep that leading space or the SQL
        ' will not parse.
        Dim CampiSelect As String = ""
        Dim CampiCount As String = ""
        Dim CampiFrom As String = ""
        Dim CampiInnerJoin As String = ""
        Dim CampiWhere As String = ""
        Dim CampiOrderBy As String = ""
        ' Caption shown with the result, built from a localized resource and, in most branches,
        ' the node's visible text.
        Dim Descrizione As String = ""

        ' The method works on whatever node is selected when it is called. With no selection,
        ' currentNode is Nothing and the first Tag access below throws a NullReferenceException,
        ' so it must only be called while a node is selected.
        currentNode = Albero.SelectedNode

        ' Tag is typed Object, so this and every later Tag member access is late-bound. A Tag
        ' object that lacks the property fails at run time with a MissingMemberException, not at
        ' compile time.
        VersioneDatabase = currentNode.Tag.VersioneDataBase

        ' TipoNodo alone selects the branch of the Select Case below. Server and database names
        ' are read for every node type because every branch forwards them.
        TipoNodo = currentNode.Tag.TipoNodo
        NomeServer = currentNode.Tag.NomeServer
        NomeDataBase = currentNode.Tag.NomeDataBase

        ' *************************************************
        ' Costruzione delle parti comuni della query
        CampiCount = "Select count(*) as NumeroRecord"
        ' The select list returns twelve columns in a fixed order, from the location keys and the
        ' postazione key down to the phone. suser_sname turns the stored SIDOperatoreModifica into
        ' a login name on the SQL Server side. That expression has no alias, so its column comes
        ' back unnamed and can only be read by position. Adding or removing a column shifts every
        ' position after it.
        CampiSelect = "Select Postazioni.SIDOrganizzazione, Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding," _
        & " Postazioni.SIDPiano, Postazioni.SIDRoom, Postazioni.SIDPostazione, Postazioni.DescrizionePostazione," _
        & " suser_sname(Postazioni.SIDOperatoreModifica)," _
        & " Postazioni.DataModifica, Postazioni.EMail, Postazioni.Telefono"
        ' Postazioni is the table every branch starts from; joins and filters are appended to it
        ' per node type.
        CampiFrom = " from Postazioni"
        ' *************************************************


        Select Case TipoNodo


            ' Node types not listed in any Case match nothing, so for them no event is raised and
            ' the method does nothing. These four node types share one query: no organization or
            ' location filter, only the exclusion of the two postazioni keyed by
            ' GUID_POSTAZIONE_SCARICO_250 and GUID_POSTAZIONE_CARICO. The list therefore spans
            ' every organization in the database.
            Case TipoNodoAlberoStruttura.PopolamentoPostazioniGlobali,
                TipoNodoAlberoStruttura.PopolamentoPostazioniServer,
                TipoNodoAlberoStruttura.PopolamentoPostazioniDatabase, TipoNodoAlberoStruttura.ServerAggiornabile

                ' The join is needed for the order by on the organization description. Because it
                ' is an inner join, it also drops any postazione whose SIDOrganizzazione has no
                ' row in Organizzazioni, from both the count and the list.
                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Guid.ToString yields the 36-character hyphenated form, quoted here as a string
                ' literal, which SQL Server converts to uniqueidentifier for the comparison. The
                ' values come from typed Guid constants and variables, so only hexadecimal digits
                ' and hyphens reach the SQL text.
                CampiWhere = " where Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                ' Rows are sorted by organization description first, then by postazione
                ' description, so the postazioni of one organization stay together.
                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' The count gets no order by. With count(*) and no group by, SQL Server rejects an
                ' order by on Organizzazioni.DescrizioneOrganizzazione because that column is
                ' neither aggregated nor grouped. It does get exactly the same from, join and
                ' where as the select, so any change to one line must be mirrored in the other.
                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                ' &= appends to the base text set before the Select Case. Exactly one Case runs
                ' per call, so the prefix is extended only once.
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy
                ' The global caption is the resource text alone, without the node text that the
                ' filtered branches append.
                Descrizione = My.Resources.Elenco_postazioni_globale
                ' The event passes everything needed to run both texts: version, server, database,
                ' this control's ConnectionTimeOut_internal, the count, the select and the
                ' caption. RaiseEvent calls the handlers synchronously before this method
                ' continues. With no handler attached, nothing happens.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

            ' Organization node: restricts the list to one organization and still excludes the two
            ' reserved postazioni.
            Case TipoNodoAlberoStruttura.PopolamentoOrganizzazioni

                ' CType converts the late-bound Tag value to Guid. A value that cannot be
                ' converted raises an InvalidCastException here, before any SQL is built.
                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Every branch from here to the end filters on the node's own organization first.
                ' So the first sort key is constant and the list is in effect ordered by
                ' postazione description.
                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy
                ' The caption is the resource text, a space, then the node's visible text, so the
                ' heading names the item as shown in the tree.
                Descrizione = My.Resources.Elenco_postazioni_per_organizzazione & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

            ' The area, site, building, floor and room branches share one shape: organization plus
            ' one location key stored on Postazioni. None of them excludes the two reserved
            ' postazioni, so those appear whenever their stored location matches.
            Case TipoNodoAlberoStruttura.PopolamentoAree

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDArea As Guid = CType(currentNode.Tag.SIDArea, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The area key is matched together with the organization key, and the node's Tag
                ' must supply both.
                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy
                Descrizione = My.Resources.Elenco_postazioni_per_area & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

            ' Site node: same shape as the area branch, keyed on SIDSito.
            Case TipoNodoAlberoStruttura.PopolamentoSedi

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDSito As Guid = CType(currentNode.Tag.SIDSito, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy
                Descrizione = My.Resources.Elenco_postazioni_per_sito & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

            ' Building node, keyed on SIDBuilding.
            Case TipoNodoAlberoStruttura.PopolamentiBuilding

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDBuilding As Guid = CType(currentNode.Tag.SIDBuilding, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy
                Descrizione = My.Resources.Elenco_postazioni_per_building & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

            ' Floor node, keyed on SIDPiano.
            Case TipoNodoAlberoStruttura.PopolamentoPiani

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDPiano As Guid = CType(currentNode.Tag.SIDPiano, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy
                Descrizione = My.Resources.Elenco_postazioni_per_piano & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

            ' Room node, keyed on SIDRoom.
            Case TipoNodoAlberoStruttura.PopolamentoRooms

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDRoom As Guid = CType(currentNode.Tag.SIDRoom, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy
                Descrizione = My.Resources.Elenco_postazioni_per_room & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

            ' The three flag branches filter on organization, exclude the two reserved postazioni,
            ' and then match one flag key stored directly on Postazioni. This is
            ' SIDFlag1Postazione here, and SIDFlag2Postazione and SIDFlag3Postazione below. Each
            ' branch tests only its own flag column.
            Case TipoNodoAlberoStruttura.PopolamentoFlag1

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDFlag1Postazione As Guid = CType(currentNode.Tag.SIDFlag1Postazione, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDFlag1Postazione = '" & SIDFlag1Postazione.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy
                Descrizione = My.Resources.Elenco_postazioni_per_flag1 & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)


            ' Second flag: identical to the first except for the column tested and the caption
            ' resource.
            Case TipoNodoAlberoStruttura.PopolamentoFlag2

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDFlag2Postazione As Guid = CType(currentNode.Tag.SIDFlag2Postazione, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDFlag2Postazione = '" & SIDFlag2Postazione.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy
                Descrizione = My.Resources.Elenco_postazioni_per_flag2 & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

            ' Third flag: same pattern on SIDFlag3Postazione.
            Case TipoNodoAlberoStruttura.PopolamentoFlag3

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDFlag3Postazione As Guid = CType(currentNode.Tag.SIDFlag3Postazione, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDFlag3Postazione = '" & SIDFlag3Postazione.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy
                Descrizione = My.Resources.Elenco_postazioni_per_flag3 & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

            ' The service-group, enterprise-service and technical-role branches take their keys
            ' from a link table rather than from Postazioni, so they add a second inner join. None
            ' of the three excludes the reserved postazioni.
            Case TipoNodoAlberoStruttura.PopolamentoGruppoDiServizi

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDGruppoDiServizi As Guid = CType(currentNode.Tag.SIDGruppoDiServizi, Guid)


                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The link table is joined on both organization and postazione keys, so link rows
                ' of another organization with the same SIDPostazione cannot match. The join can
                ' multiply rows. A postazione with two link rows in the selected group, for
                ' instance under two enterprise services, is listed twice and adds 2 to the count.
                CampiInnerJoin &= " inner join SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"
                CampiInnerJoin &= "   on (Postazioni.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione"
                CampiInnerJoin &= "  and Postazioni.SIDPostazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDPostazione)"


                ' A postazione appears here only if the link table relates it to the selected
                ' group. One with no link row is absent from both the count and the list.
                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"


                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy

                Descrizione = My.Resources.Elenco_postazioni_per_gruppo_di_servizi & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

            ' Enterprise-service node: narrows the group branch by SIDServizioEnterprise. The same
            ' Tag must also carry the parent group's key.
            Case TipoNodoAlberoStruttura.PopolamentoServiziEnterprise

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDGruppoDiServizi As Guid = CType(currentNode.Tag.SIDGruppoDiServizi, Guid)
                Dim SIDServizioEnterprise As Guid = CType(currentNode.Tag.SIDServizioEnterprise, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                CampiInnerJoin &= " inner join SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"
                CampiInnerJoin &= "   on (Postazioni.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione"
                CampiInnerJoin &= "  and Postazioni.SIDPostazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDPostazione)"

                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' With group and service fixed, a postazione still repeats once per matching link
                ' row, for instance once per technical role under that service.
                CampiWhere &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                CampiWhere &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy
                Descrizione = My.Resources.Elenco_postazioni_per_servizio_enterprise & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)


            ' Technical-role node: the deepest of the three, filtering group, service and role
            ' together. The node's Tag must hold all four keys, organization included.
            Case TipoNodoAlberoStruttura.PopolamentoRuoliTecnici

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDGruppoDiServizi As Guid = CType(currentNode.Tag.SIDGruppoDiServizi, Guid)
                Dim SIDServizioEnterprise As Guid = CType(currentNode.Tag.SIDServizioEnterprise, Guid)
                Dim SIDRuoloTecnico As Guid = CType(currentNode.Tag.SIDRuoloTecnico, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                CampiInnerJoin &= " inner join SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"
                CampiInnerJoin &= "   on (Postazioni.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione"
                CampiInnerJoin &= "  and Postazioni.SIDPostazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDPostazione)"

                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                CampiWhere &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                ' Once the role is fixed too, a postazione repeats only if the link table holds
                ' several rows with the same organization, postazione, group, service and role.
                CampiWhere &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDRuoloTecnico = '" & SIDRuoloTecnico.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy
                Descrizione = My.Resources.Elenco_postazioni_per_ruolo_tecnico & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)


            ' The cost-centre branches form a three-level chain. Each level matches its own key
            ' plus every ancestor key, all stored on Postazioni, and every level excludes the two
            ' reserved postazioni.
            Case TipoNodoAlberoStruttura.PopolamentoCentriDiCosto1

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDCentroCosto As Guid = CType(currentNode.Tag.SIDCentroCosto, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"


                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                ' First level: only SIDCentroCosto is compared besides the organization.
                CampiWhere &= "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy

                Descrizione = My.Resources.Elenco_postazioni_per_centro_di_costo_di_primo_livello & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

            ' Second level: the Tag must carry both the parent centre and the sub-centre, and a
            ' postazione matches only when both columns equal them.
            Case TipoNodoAlberoStruttura.PopolamentoCentriDiCosto2

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDCentroCosto As Guid = CType(currentNode.Tag.SIDCentroCosto, Guid)
                Dim SIDCentroSubCosto As Guid = CType(currentNode.Tag.SIDCentroSubCosto, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"


                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy

                Descrizione = My.Resources.Elenco_postazioni_per_centro_di_costo_di_secondo_livello & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

            ' Third level: adds SIDCentroSubSubCosto to the two keys of the second level, for
            ' three equality tests besides the organization.
            Case TipoNodoAlberoStruttura.PopolamentoCentriDiCosto3
                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDCentroCosto As Guid = CType(currentNode.Tag.SIDCentroCosto, Guid)
                Dim SIDCentroSubCosto As Guid = CType(currentNode.Tag.SIDCentroSubCosto, Guid)
                Dim SIDCentroSubSubCosto As Guid = CType(currentNode.Tag.SIDCentroSubSubCosto, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"


                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy

                Descrizione = My.Resources.Elenco_postazioni_per_centro_di_costo_di_terzo_livello & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

            ' The contract branch and its two children, coverage type and priority, all match
            ' SIDContratto on Postazioni. Each child adds one more column test.
            Case TipoNodoAlberoStruttura.PopolamentoContratti


                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDContratto As Guid = CType(currentNode.Tag.SIDContratto, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"


                ' The two reserved postazioni are excluded in the contract branches as well.
                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDContratto = '" & SIDContratto.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy

                Descrizione = My.Resources.Elenco_postazioni_per_contratto & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)


            ' Coverage-type node: contract and SIDCopertura must both match, so the Tag must carry
            ' the parent contract's key too.
            Case TipoNodoAlberoStruttura.PopolamentoTipiDiCopertura

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDContratto As Guid = CType(currentNode.Tag.SIDContratto, Guid)
                Dim SIDCopertura As Guid = CType(currentNode.Tag.SIDCopertura, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"


                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDContratto = '" & SIDContratto.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDCopertura = '" & SIDCopertura.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy

                Descrizione = My.Resources.Elenco_postazioni_per_tipo_di_copertura & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

            ' Priority node: contract and SIDPriorità must both match, both read from the same
            ' Tag.
            Case TipoNodoAlberoStruttura.PopolamentoPriorità

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDContratto As Guid = CType(currentNode.Tag.SIDContratto, Guid)
                Dim SIDPriorità As Guid = CType(currentNode.Tag.SIDPriorità, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"


                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDContratto = '" & SIDContratto.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPriorità = '" & SIDPriorità.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy

                Descrizione = My.Resources.Elenco_postazioni_per_tipo_di_priorità & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)


            ' The support-management branches follow the cost-centre chain: type level 1, type
            ' level 2, then the support group itself. Each matches its own key plus all ancestor
            ' keys and excludes the reserved postazioni.
            Case TipoNodoAlberoStruttura.PopolamentoTipiGestioneSupporto1

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDTipoGruppoSupporto1 As Guid = CType(currentNode.Tag.SIDTipoGruppoSupporto1, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"


                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy
                Descrizione = My.Resources.Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_primo_livello & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

            ' Second level: both support-type keys must match, so a first-level type alone is not
            ' enough.
            Case TipoNodoAlberoStruttura.PopolamentoTipiGestioneSupporto2

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDTipoGruppoSupporto1 As Guid = CType(currentNode.Tag.SIDTipoGruppoSupporto1, Guid)
                Dim SIDTipoGruppoSupporto2 As Guid = CType(currentNode.Tag.SIDTipoGruppoSupporto2, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"


                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy
                Descrizione = My.Resources.Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

            ' Support-group node: three keys from the Tag, all compared against columns of
            ' Postazioni together with the organization.
            Case TipoNodoAlberoStruttura.PopolamentoGruppiDiSupporto

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                Dim SIDTipoGruppoSupporto1 As Guid = CType(currentNode.Tag.SIDTipoGruppoSupporto1, Guid)
                Dim SIDTipoGruppoSupporto2 As Guid = CType(currentNode.Tag.SIDTipoGruppoSupporto2, Guid)
                Dim SIDGruppoSupporto As Guid = CType(currentNode.Tag.SIDGruppoSupporto, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"


                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy
                Descrizione = My.Resources.Elenco_postazioni_per_gruppo_di_supporto & " " & currentNode.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)


            ' Entry-position node: lists postazioni of the organization whose SIDRoom equals
            ' GUID_ROOM_INGRESSO. Unlike the exit branches below, this one does not exclude the
            ' two reserved postazioni.
            Case TipoNodoAlberoStruttura.PopolamentoPosizioniIngressoGlobale

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDRoom = '" & GUID_ROOM_INGRESSO.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy
                ' The caption is the resource text alone; the node text is not appended.
                Descrizione = My.Resources.Elenco_postazioni_contenute_nella_posizione_di_ingresso
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

            ' Exit-position node: SIDRoom must equal GUID_ROOM_USCITA, and the two reserved
            ' postazioni are left out, so only other postazioni placed in the exit room are
            ' listed.
            Case TipoNodoAlberoStruttura.PopolamentoPosizioniUscitaGlobale

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDRoom = '" & GUID_ROOM_USCITA.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy
                ' Caption without node text, as in the entry branch.
                Descrizione = My.Resources.Elenco_postazioni_contenute_nella_posizione_di_uscita

                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

            ' Exit-position-by-year node: the exit branch plus a year test on each postazione's
            ' last move.
            Case TipoNodoAlberoStruttura.PopolamentoPosizioniUscitaGlobaleAnno

                Dim SIDOrganizzazione As Guid = CType(currentNode.Tag.SIDOrganizzazione, Guid)
                ' AnnoScaricamento is read late-bound and implicitly converted to Int16. A
                ' non-numeric value, or one outside -32768 to 32767, raises an exception here.
                Dim AnnoScaricamento As Int16 = currentNode.Tag.AnnoScaricamento

                CampiInnerJoin = " inner join Organizzazioni"
                CampiInnerJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                CampiWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDRoom = '" & GUID_ROOM_USCITA.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                CampiWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                ' The year is appended as plain digits without quotes, because year() returns an
                ' integer. dbo.FNWorkstationLastMove runs per row in the where clause of both the
                ' count and the select. When it yields NULL, year() is NULL too and the comparison
                ' is not true, so such postazioni never appear in this list.
                CampiWhere &= "   and year(dbo.FNWorkstationLastMove(Postazioni.SIDOrganizzazione, Postazioni.SIDPostazione)) = " & AnnoScaricamento

                CampiOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                CampiCount &= CampiFrom & CampiInnerJoin & CampiWhere
                CampiSelect &= CampiFrom & CampiInnerJoin & CampiWhere & CampiOrderBy
                ' This caption ends with the year number instead of the node text, with a single
                ' space between them.
                Descrizione = My.Resources.Elenco_postazioni_contenute_nella_posizione_di_uscita_per_l_anno & " " & AnnoScaricamento

                ' Last branch. After it the Select Case ends, so node types not handled above
                ' raise no event.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDatabase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, CampiCount, CampiSelect, Descrizione)

        End Select

    End Sub

#End Region

End Class

' Turns the node selected in the Albero tree into two SQL Server query strings over the Postazioni
' table: one counts the matching workstations and the other lists their details. The node's Tag
' supplies the server, the database, the schema version, the node type and the identifiers used as
' filters, and every one of these is read late-bound. The node type picks one Select Case branch.
' That branch builds the join and where text, appends it to both queries and raises
' RichiestaQueryPostazioni250 once. The listing's column set depends on the database version. No
' query runs in this method; the strings leave it only through the event.
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Chiamate Stored Procedures"
#Region "Procedures Standard"

    ''' <summary>
    ''' Builds a count query and a listing query for the workstations under the selected tree node.
    ''' It then raises RichiestaQueryPostazioni250 with both queries, the connection data and a
    ''' readable description. Both queries get the same FROM, JOIN and WHERE text, so the count
    ''' equals the number of rows the listing returns. Node types not listed in the Select Case
    ''' raise no event.
    ''' </summary>
    Private Sub EnumeraPostazioniTutte301()

        ' Both names are overwritten from the node's Tag before any branch runs, so these empty
        ' initial values never reach the event.
        Dim DBServer As String = "", DBName As String = ""
        ' Initialising the enum to Nothing gives it its zero value, which the Tag's TipoNodo
        ' replaces at once. A Tag value that converts to no listed member matches no Case, and no
        ' event is raised.
        Dim NodoAlbero As TreeNode, TipoNodoAlbero As TipoNodoAlberoStruttura = Nothing
        ' Compared below with a three-part Version to pick the shorter column list. It is also
        ' passed unchanged as the first event argument.
        Dim VersioneDB As Version
        ' The listing query starts as the column list. In a matching branch it then receives the
        ' from, join, where and order by text, in that order.
        Dim QueryStringDW As String = ""
        ' The count query starts as the count select. It then receives the same from, join and
        ' where text as the listing, but never the order by.
        Dim QueryStringDI As String = ""

        ' The from clause is the same for every branch. Only the join and where parts vary with
        ' the node type.
        Dim FiltroDI As String = ""
        ' Join text for the chosen branch. It always begins with the Organizzazioni join, and the
        ' service-group, service and role branches add a second join onto the link table.
        Dim GruppiJoinDI As String = ""
        ' Where text for the chosen branch. The first condition opens with "where" and each later
        ' one with "and", so a new condition must be appended after the assignment that writes
        ' "where", never before it.
        Dim ClausolaWhereDI As String = ""
        ' Order by text. Every branch sets it to the same value, and it is appended only to the
        ' listing query.
        Dim OrderBy As String = ""
        ' Readable description sent as the last event argument. It is built from a localised
        ' resource string and, in most branches, the node's Text.
        Dim TestoDescrittivoDiMotivazione As String = ""


        ' A node must be selected. With no selection SelectedNode is Nothing and the first Tag
        ' access below throws a NullReferenceException. Tag is read late-bound, so a member the
        ' Tag object lacks fails only at run time, with a MissingMemberException.
        NodoAlbero = Albero.SelectedNode

        VersioneDB = NodoAlbero.Tag.VersioneDataBase

        ' The node type is read once here. Each branch then reads only the Tag members it filters
        ' on, so a Tag needs only the members that its own node type uses.
        TipoNodoAlbero = NodoAlbero.Tag.TipoNodo

        ' Server and database names are read from the selected node on every call, not kept on the
        ' control. The event carries whatever this node's Tag holds.
        DBServer = NodoAlbero.Tag.NomeServer
        ' Together with DBServer, this names the target of both queries. The queries name their
        ' tables without a database prefix, so SQL Server resolves them in the database the
        ' receiving connection is using.
        DBName = NodoAlbero.Tag.NomeDataBase

        ' The count query never gets the ORDER BY. SQL Server rejects ordering by columns that are
        ' neither aggregated nor grouped when the select list holds only count(*).
        QueryStringDI = "Select count(*) as NumeroRecord"
        ' Column order matters to any reader that reads by ordinal. In this full list
        ' SIDOrganizzazione is index 0, SIDPostazione index 6, Contenitore index 7 and
        ' DescrizionePostazione index 8, for 20 columns in all (indices 0 to 19).
        QueryStringDW = "Select Postazioni.SIDOrganizzazione, Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding,"
        ' Contenitore sits between SIDPostazione and DescrizionePostazione. Every column after it
        ' is therefore one position later than in the 3.0.0 list, where DescrizionePostazione is
        ' index 7.
        QueryStringDW &= " Postazioni.SIDPiano, Postazioni.SIDRoom, Postazioni.SIDPostazione, Postazioni.Contenitore, Postazioni.DescrizionePostazione,"
        ' suser_sname turns the stored SID into a login name and yields NULL for a SID the server
        ' cannot resolve. This expression and the one on the next line carry no alias, so their
        ' result columns are unnamed.
        QueryStringDW &= " suser_sname(Postazioni.SIDOperatoreModifica),"
        ' DataModifica is index 10, the associated domain user's login name is index 11 and EMail
        ' is index 12. Because the two suser_sname columns carry no alias, only their position
        ' identifies them.
        QueryStringDW &= " Postazioni.DataModifica, suser_sname(Postazioni.SIDUtenteDominioAssociato), Postazioni.EMail,"
        ' Telefono is index 13 and the other phone columns follow through index 18. The 3.0.0 list
        ' keeps only Telefono, at index 12.
        QueryStringDW &= " Postazioni.Telefono, Postazioni.Telefono2, Postazioni.TelefonoMobile, Postazioni.TelefonoFax, Postazioni.TelefonoAbitazione,"
        ' NotePostazione closes the list at index 19 with no trailing comma, because the from
        ' clause is appended directly after it. The version test that follows replaces this whole
        ' string instead of trimming it. A column added here therefore never reaches 3.0.0 queries
        ' unless it is also written into that separate string.
        QueryStringDW &= " Postazioni.TelefonoAbitazione2, Postazioni.NotePostazione"
        ' A 3.0.0 database (EnumeraPostazioniTutte300) has no container flag and one phone number:
        ' FormElencoPostazioniEreditato300 reads columns 0 to 13 of this list.
        If VersioneDB = New Version(3, 0, 0) Then QueryStringDW = "Select Postazioni.SIDOrganizzazione, Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom, Postazioni.SIDPostazione, Postazioni.DescrizionePostazione, suser_sname(Postazioni.SIDOperatoreModifica), Postazioni.DataModifica, suser_sname(Postazioni.SIDUtenteDominioAssociato), Postazioni.EMail, Postazioni.Telefono, Postazioni.NotePostazione"
        ' Every fragment starts with a space because the pieces are joined with no separator. For
        ' an organisation node the count query reads "Select count(*) as NumeroRecord from
        ' Postazioni inner join Organizzazioni on ... where Postazioni.SIDOrganizzazione =
        ' '<guid>' and ...". The listing query has the same text after its column list, plus the
        ' order by.
        FiltroDI = " from Postazioni"


        ' Every branch inner joins Organizzazioni. A workstation whose organisation row is missing
        ' is dropped from both queries. The join is also what makes
        ' Organizzazioni.DescrizioneOrganizzazione available to the ORDER BY.
        Select Case TipoNodoAlbero
            ' Root-level and server nodes all take this branch. It has no organisation filter, so
            ' the listing spans every organisation in the database, sorted by organisation
            ' description first.
            Case TipoNodoAlberoStruttura.Radice, TipoNodoAlberoStruttura.LocalitaRadice, TipoNodoAlberoStruttura.StrutturaRadice, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy
                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The root branches keep every organisation and drop only the two workstations
                ' identified by GUID_POSTAZIONE_SCARICO_250 and GUID_POSTAZIONE_CARICO.
                ' Guid.ToString gives the hyphenated 36-character form, which SQL Server reads as
                ' a uniqueidentifier literal inside the quotes.
                ClausolaWhereDI = " where Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ' Under SQL's three-valued logic a row whose SIDPostazione is NULL fails the <>
                ' test and is dropped too. Apart from that, the two conditions remove only the two
                ' workstations they name.
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                ' Rows are sorted by organisation description, then by workstation description,
                ' and rows equal on both come back in no guaranteed order. Ordering by
                ' Organizzazioni.DescrizioneOrganizzazione, which is not in the select list, is
                ' accepted only because the select has no DISTINCT.
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                ' For a root node the count text now reads "Select count(*) as NumeroRecord from
                ' Postazioni inner join Organizzazioni on ... where Postazioni.SIDPostazione <>
                ' '...' and Postazioni.SIDPostazione <> '...'".
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                ' The order by must stay the last fragment, because SQL accepts no where or join
                ' text after it.
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                ' The root description is the resource text alone. No node text is appended.
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_globale
                ' The event is raised synchronously, so any handlers run before this method
                ' returns; with no handler attached, RaiseEvent does nothing. The arguments go in
                ' the order version, server, database, timeout, count query, listing query,
                ' description, and ConnectionTimeOut_internal is passed through unchanged.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            ' Both organisation node types filter by the SIDOrganizzazione in the node's Tag and
            ' exclude the two special workstations. The result is the root listing restricted to
            ' one organisation.
            Case TipoNodoAlberoStruttura.Organizzazione, TipoNodoAlberoStruttura.Organizzazione250



                ' The late-bound Tag value is converted to Guid here. A value that cannot be
                ' converted throws before any query text is built.
                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' Filtering on Postazioni.SIDOrganizzazione instead of
                ' Organizzazioni.SIDOrganizzazione gives the same rows, because the inner join
                ' requires the two to be equal, and it keeps every condition on the workstation
                ' table.
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                ' The description is the resource text, one space, then the node's label. A node
                ' whose Text is Sede yields "<resource text> Sede". Text is the label shown in the
                ' tree, not a value from the Tag.
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_organizzazione & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            ' Area nodes filter by organisation and area only. The workstation's site, building
            ' and lower columns are not checked, so every workstation carrying this SIDArea in the
            ' organisation is counted.
            Case TipoNodoAlberoStruttura.Area

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDArea_ As Guid = NodoAlbero.Tag.SIDArea

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' This branch, like the site, building, floor, room, entry and service branches,
                ' adds no exclusion of the GUID_POSTAZIONE_SCARICO_250 and GUID_POSTAZIONE_CARICO
                ' workstations. Those rows are listed whenever their columns match.
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDArea = '" & SIDArea_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_area & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            ' Site nodes filter on SIDSito directly, without the area, so the Tag needs to expose
            ' only SIDOrganizzazione and SIDSito.
            Case TipoNodoAlberoStruttura.Sito

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDSito_ As Guid = NodoAlbero.Tag.SIDSito

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDSito = '" & SIDSito_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_sito & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            ' Building nodes follow the same one-column pattern as sites, matching SIDBuilding
            ' within the organisation.
            Case TipoNodoAlberoStruttura.Building

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDBuilding_ As Guid = NodoAlbero.Tag.SIDBuilding

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDBuilding = '" & SIDBuilding_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_building & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            ' Floor nodes match SIDPiano alone within the organisation. Whether the floor belongs
            ' to a given building or site is not part of the query.
            Case TipoNodoAlberoStruttura.Piano

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDPiano_ As Guid = NodoAlbero.Tag.SIDPiano

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPiano = '" & SIDPiano_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_piano & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            ' Room nodes match SIDRoom within the organisation. The entry and exit branches below
            ' test the same column against fixed room identifiers instead of a Tag value.
            Case TipoNodoAlberoStruttura.Room

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDRoom_ As Guid = NodoAlbero.Tag.SIDRoom

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDRoom = '" & SIDRoom_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_room & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)

            ' Each classification branch filters on its own flag column besides the organisation.
            ' A second- or third-level node does not also require the higher-level flag to match.
            Case TipoNodoAlberoStruttura.ClassificazionePrimoLivello

                ' First-level classification reads SIDFlag1Postazione from the Tag and, unlike the
                ' location branches above, excludes the two special workstations.
                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDFlag1Postazione_ As Guid = NodoAlbero.Tag.SIDFlag1Postazione

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDFlag1Postazione = '" & SIDFlag1Postazione_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_flag1 & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            ' Beside the organisation, this branch reads only SIDFlag2Postazione from the Tag;
            ' SIDFlag1Postazione is neither read nor needed.
            Case TipoNodoAlberoStruttura.ClassificazioneSecondoLivello

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDFlag2Postazione_ As Guid = NodoAlbero.Tag.SIDFlag2Postazione

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDFlag2Postazione = '" & SIDFlag2Postazione_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_flag2 & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            ' The third classification level follows the same pattern with SIDFlag3Postazione and
            ' the same two exclusions.
            Case TipoNodoAlberoStruttura.ClassificazioneTerzoLivello

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDFlag3Postazione_ As Guid = NodoAlbero.Tag.SIDFlag3Postazione

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDFlag3Postazione = '" & SIDFlag3Postazione_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_flag3 & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            ' Service-group nodes are the first branch to need a second join, because group
            ' membership is held in the link table and not on Postazioni.
            Case TipoNodoAlberoStruttura.GruppoDiServizi

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDGruppoDiServizi_ As Guid = NodoAlbero.Tag.SIDGruppoDiServizi

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The link table is joined on organisation and workstation only, and there is no
                ' DISTINCT. A workstation with more than one link row matching the filters
                ' therefore appears once per row in the listing and is counted once per row.
                GruppiJoinDI &= " inner join SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"
                ' Both columns are needed for a link row to pair with a workstation. A link row
                ' with the right SIDPostazione but a different SIDOrganizzazione never matches.
                GruppiJoinDI &= "   on (Postazioni.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione"
                GruppiJoinDI &= "  and Postazioni.SIDPostazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDPostazione)"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ' The group filter applies to the link table's column. Postazioni itself is not
                ' filtered on any group column.
                ClausolaWhereDI &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDGruppoDiServizi = '" & SIDGruppoDiServizi_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_gruppo_di_servizi & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            ' Enterprise-service nodes keep the group filter on the link table and add the service
            ' filter beside it.
            Case TipoNodoAlberoStruttura.ServizioEnterprise

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                ' Service nodes filter on both the group and the service ID, so this node's Tag
                ' must carry its parent group's ID as well.
                Dim SIDGruppoDiServizi_ As Guid = NodoAlbero.Tag.SIDGruppoDiServizi
                Dim SIDServizioEnterprise_ As Guid = NodoAlbero.Tag.SIDServizioEnterprise

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                GruppiJoinDI &= " inner join SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"
                GruppiJoinDI &= "   on (Postazioni.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione"
                GruppiJoinDI &= "  and Postazioni.SIDPostazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDPostazione)"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDGruppoDiServizi = '" & SIDGruppoDiServizi_.ToString & "'"
                ' A single link row must carry both the group and the service from the Tag. Each
                ' such row still yields one listing row and adds one to the count.
                ClausolaWhereDI &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDServizioEnterprise = '" & SIDServizioEnterprise_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_servizio_enterprise & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            ' Technical-role nodes narrow the link rows to one group, one service and one role.
            Case TipoNodoAlberoStruttura.RuoloTecnico

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDGruppoDiServizi_ As Guid = NodoAlbero.Tag.SIDGruppoDiServizi
                Dim SIDServizioEnterprise_ As Guid = NodoAlbero.Tag.SIDServizioEnterprise
                ' Role nodes narrow by group, service and role together, and all three IDs are
                ' read from this node's Tag.
                Dim SIDRuoloTecnico_ As Guid = NodoAlbero.Tag.SIDRuoloTecnico

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                GruppiJoinDI &= " inner join SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"
                GruppiJoinDI &= "   on (Postazioni.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione"
                GruppiJoinDI &= "  and Postazioni.SIDPostazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDPostazione)"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDGruppoDiServizi = '" & SIDGruppoDiServizi_.ToString & "'"
                ClausolaWhereDI &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDServizioEnterprise = '" & SIDServizioEnterprise_.ToString & "'"
                ' All three conditions apply to the same link row. A workstation is listed only if
                ' one row holds that exact combination; three separate rows that each hold one of
                ' the values do not match.
                ClausolaWhereDI &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDRuoloTecnico = '" & SIDRuoloTecnico_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_ruolo_tecnico & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            ' The cost-centre levels repeat the parent IDs. A third-level node requires
            ' SIDCentroCosto, SIDCentroSubCosto and SIDCentroSubSubCosto to match together, so its
            ' Tag must expose all three.
            Case TipoNodoAlberoStruttura.CentroDiCostoPrimoLivello

                ' First-level cost centre: SIDCentroCosto comes from the Tag, and the two special
                ' workstations are excluded.
                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDCentroCosto_ As Guid = NodoAlbero.Tag.SIDCentroCosto

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_centro_di_costo_di_primo_livello & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            Case TipoNodoAlberoStruttura.CentroDiCostoSecondoLivello

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDCentroCosto_ As Guid = NodoAlbero.Tag.SIDCentroCosto
                Dim SIDCentroSubCosto_ As Guid = NodoAlbero.Tag.SIDCentroSubCosto

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto_.ToString & "'"
                ' The second level matches both the first-level and the second-level column. A
                ' workstation whose SIDCentroSubCosto matches but whose SIDCentroCosto differs is
                ' left out.
                ClausolaWhereDI &= "   and Postazioni.SIDCentroSubCosto = '" & SIDCentroSubCosto_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_centro_di_costo_di_secondo_livello & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            Case TipoNodoAlberoStruttura.CentroDiCostoTerzoLivello

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDCentroCosto_ As Guid = NodoAlbero.Tag.SIDCentroCosto
                Dim SIDCentroSubCosto_ As Guid = NodoAlbero.Tag.SIDCentroSubCosto
                Dim SIDCentroSubSubCosto_ As Guid = NodoAlbero.Tag.SIDCentroSubSubCosto

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDCentroSubCosto = '" & SIDCentroSubCosto_.ToString & "'"
                ' All three cost-centre columns must match. A NULL in any of them excludes the
                ' workstation, because a comparison with NULL is never true.
                ClausolaWhereDI &= "   and Postazioni.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_centro_di_costo_di_terzo_livello & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            ' Contract nodes filter on SIDContratto within the organisation and exclude the two
            ' special workstations.
            Case TipoNodoAlberoStruttura.Contratto

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDContratto_ As Guid = NodoAlbero.Tag.SIDContratto

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDContratto = '" & SIDContratto_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_contratto & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            ' Coverage and priority nodes are filtered within their contract, so their Tag must
            ' also expose SIDContratto.
            Case TipoNodoAlberoStruttura.TipoDiCopertura

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDContratto_ As Guid = NodoAlbero.Tag.SIDContratto
                Dim SIDCopertura_ As Guid = NodoAlbero.Tag.SIDCopertura

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDContratto = '" & SIDContratto_.ToString & "'"
                ' Coverage matches only within the contract: both SIDContratto and SIDCopertura
                ' must equal the Tag's values.
                ClausolaWhereDI &= "   and Postazioni.SIDCopertura = '" & SIDCopertura_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_tipo_di_copertura & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            Case TipoNodoAlberoStruttura.TipoDiPriorita

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDContratto_ As Guid = NodoAlbero.Tag.SIDContratto
                ' The local variable drops the accent, but the Tag member and the column keep the
                ' spelling SIDPriorità. The query text must match the column name exactly.
                Dim SIDPriorita_ As Guid = NodoAlbero.Tag.SIDPriorità

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDContratto = '" & SIDContratto_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPriorità = '" & SIDPriorita_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                ' The resource property name also contains the accented character. A misspelt
                ' resource name fails at compile time, whereas a misspelt Tag member fails only at
                ' run time.
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_tipo_di_priorità & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            ' The support-group levels repeat the parent IDs in the same way as the cost-centre
            ' levels. The third level matches SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2 and
            ' SIDGruppoSupporto together.
            Case TipoNodoAlberoStruttura.GruppoDiSupportoPrimoLivello

                ' First-level support-group type filters on SIDTipoGruppoSupporto1 and excludes
                ' the two special workstations.
                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDTipoGruppoSupporto1_ As Guid = NodoAlbero.Tag.SIDTipoGruppoSupporto1

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_primo_livello & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)

            Case TipoNodoAlberoStruttura.GruppoDiSupportoSecondoLivello

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDTipoGruppoSupporto1_ As Guid = NodoAlbero.Tag.SIDTipoGruppoSupporto1
                Dim SIDTipoGruppoSupporto2_ As Guid = NodoAlbero.Tag.SIDTipoGruppoSupporto2

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1_.ToString & "'"
                ' The second level requires both type columns to match, in the same way as the
                ' second cost-centre level.
                ClausolaWhereDI &= "   and Postazioni.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            Case TipoNodoAlberoStruttura.GruppoDiSupportoTerzoLivello

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                Dim SIDTipoGruppoSupporto1_ As Guid = NodoAlbero.Tag.SIDTipoGruppoSupporto1
                Dim SIDTipoGruppoSupporto2_ As Guid = NodoAlbero.Tag.SIDTipoGruppoSupporto2
                Dim SIDGruppoSupporto_ As Guid = NodoAlbero.Tag.SIDGruppoSupporto

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2_.ToString & "'"
                ' The third level adds SIDGruppoSupporto to both type columns, so this branch
                ' reads four Guids from the Tag in all.
                ClausolaWhereDI &= "   and Postazioni.SIDGruppoSupporto = '" & SIDGruppoSupporto_.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_per_gruppo_di_supporto & " " & NodoAlbero.Text
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            ' Entry-position nodes read only SIDOrganizzazione from the Tag. The room comes from
            ' the GUID_ROOM_INGRESSO constant, not from the node.
            Case TipoNodoAlberoStruttura.PosizioneDiIngresso

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ' The entry position is the fixed room GUID_ROOM_INGRESSO within the node's
                ' organisation. Unlike the exit branches below, this branch does not exclude the
                ' two special workstations.
                ClausolaWhereDI &= "   and Postazioni.SIDRoom = '" & GUID_ROOM_INGRESSO.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                ' The entry and exit descriptions append no node text.
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_contenute_nella_posizione_di_ingresso
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            ' Exit-position nodes select the fixed room GUID_ROOM_USCITA. The two exclusions
            ' appear here in the reverse order to the other branches, which changes nothing,
            ' because the conditions are joined by and.
            Case TipoNodoAlberoStruttura.PosizioneDiUscita

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDRoom = '" & GUID_ROOM_USCITA.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_contenute_nella_posizione_di_uscita
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
            ' Exit position for one year uses the exit-position filter plus a condition on the
            ' year of the value FNWorkstationLastMove returns for each workstation.
            Case TipoNodoAlberoStruttura.PosizioneDiUscitaPerAnno

                Dim SIDOrganizzazione_ As Guid = NodoAlbero.Tag.SIDOrganizzazione
                ' AnnoScaricamento_ is converted from the late-bound Tag member to Short here. A
                ' value that does not convert or is out of Short range throws before any query is
                ' built.
                Dim AnnoScaricamento_ As Short = NodoAlbero.Tag.AnnoScaricamento

                GruppiJoinDI = " inner join Organizzazioni"
                GruppiJoinDI &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ClausolaWhereDI = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione_.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDRoom = '" & GUID_ROOM_USCITA.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                ClausolaWhereDI &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ' The year is appended unquoted as a number. year() of NULL is NULL, so a
                ' workstation for which FNWorkstationLastMove returns NULL never matches any year.
                ClausolaWhereDI &= "   and year(dbo.FNWorkstationLastMove(Postazioni.SIDOrganizzazione, Postazioni.SIDPostazione)) = " & AnnoScaricamento_
                ' The year condition is part of the shared where text, so the count and the
                ' listing apply the same function-based filter.
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
                QueryStringDI &= FiltroDI & GruppiJoinDI & ClausolaWhereDI
                QueryStringDW &= FiltroDI & GruppiJoinDI & ClausolaWhereDI & OrderBy
                ' The description ends with the year instead of the node text.
                TestoDescrittivoDiMotivazione = My.Resources.Resources.Elenco_postazioni_contenute_nella_posizione_di_uscita_per_l_anno & " " & AnnoScaricamento_
                ' The & operator writes the Short as decimal digits, the same digits placed in the
                ' query, so the description names the year the rows were filtered by.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDB, DBServer, DBName, ConnectionTimeOut_internal, QueryStringDI,
                                                            QueryStringDW, TestoDescrittivoDiMotivazione)
        End Select


    End Sub

#End Region
#End Region
End Class

' Turns the tree node selected in Albero into two SQL Server query strings over the Postazioni
' table and hands them, with the node's server, database and version, to the handlers of the
' RichiestaQueryPostazioni250 event. Every value the queries depend on is read late-bound from the
' node's Tag. The node's TipoNodo chooses one Case of a Select, which fills the join, filter and
' ordering fragments. That branch then appends the same fragments to a count query and a detail
' query, so both select the same rows, and raises the event once. The method runs no query itself
' and keeps nothing between calls, because every string is a local rebuilt on each call.
Imports System
Imports System.Data.SqlTypes
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Math
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports System.ServiceProcess.ServiceController

Imports LanleRix.Registry.GestioneRegistri
Imports LanleRix.Registry.ChiaviRegistro

Imports LanleRix.ModuliStampa
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls

Imports LanleRix.IconeHardware

Imports LanleRix.StoredProcedures

Imports DormeNix.RemoteMethods

Imports LanleRixCon.MetodiRemoti

Imports BrariDex.MetodiRemoti

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds two queries for the workstations under the selected tree node and raises
    ''' RichiestaQueryPostazioni250 once with both. Selezione returns one row holding NumeroRecord,
    ''' and Campi returns the detail rows. Both share the same FROM, JOIN and WHERE text, so the
    ''' count matches the number of rows the list shows.
    ''' </summary>
    Private Sub EnumeraPostazioniTutte302()

#Region " DataDefinition "

        ' Overwritten from the node's Tag before the Select runs. Together with NomeDataBase it
        ' only carries the target server through to the event, because this method never opens a
        ' connection with it.
        Dim NomeServer As String = ""
        Dim NomeDataBase As String = ""

        ' The selected node is read into this local once, and every later read goes through it.
        ' All values used in one call therefore come from the same node, even if Albero's
        ' selection changes afterwards.
        Dim nodo As TreeNode
        ' CType(Nothing, ...) gives the enum's zero value; it is always replaced from the node's
        ' Tag before it is read.
        Dim TipoNodo As TipoNodoAlberoStruttura = CType(Nothing, TipoNodoAlberoStruttura)

        ' Read from the Tag and passed unchanged as the event's first argument. Nothing in this
        ' method branches on it, so the same SQL text is produced whatever version the node
        ' reports.
        Dim VersioneDataBase As System.Version

        ' Starts as the bare column list and becomes the complete detail query once a branch
        ' appends the FROM, JOIN, WHERE and ORDER BY fragments to it.
        Dim Campi As String = ""
        ' The FROM fragment is set once before the Select and is the same for every node type, so
        ' every query in this method is rooted on Postazioni.
        Dim TabellePrincipale As String = ""
        ' Filled inside each branch. Most branches join only Organizzazioni. The service-group,
        ' enterprise-service and technical-role branches also join the
        ' SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni link table.
        Dim TabelleCollegate As String = ""
        ' Filled inside each branch with the WHERE clause. The values concatenated into it are
        ' Guid.ToString results, Guid constants from FunzioniRentador or, in the per-year exit
        ' branch, a Short.
        Dim Filtri As String = ""
        ' Every branch sets this to the same two-column ordering, but it is appended only to Campi
        ' and never to Selezione.
        Dim Ordinamento As String = ""
        ' Becomes the count query. Each branch extends it by appending to its current value, so
        ' the count prefix must be assigned before the Select runs, as it is below.
        Dim Selezione As String = ""
        ' Most branches append the node's label to a resource text. The global, entry-position and
        ' exit-position branches use the resource text alone, and the per-year exit branch appends
        ' the year instead of the label.
        Dim Titolo As String = ""

#End Region

#Region " Algoritmo di estrazione dell'insieme postazioni "

        ' Precondition: a node must be selected, or nodo is Nothing and the next line throws
        ' NullReferenceException. Tag is an Object read late-bound, so each member used below must
        ' exist on the runtime Tag object for that node type, or the call fails at run time.
        nodo = Albero.SelectedNode
        ' The server, database, version and node type come from the node itself, so different
        ' branches of the tree can point at different databases.
        VersioneDataBase = nodo.Tag.VersioneDataBase
        ' The late-bound Tag value is converted to the enum on assignment. A value that cannot be
        ' converted raises an exception here, before any SQL is built and before any event is
        ' raised.
        TipoNodo = nodo.Tag.TipoNodo
        ' Server and database are read before the Select, for every node type. The Tag of any
        ' selected node must therefore expose both members, including node types that have no Case
        ' below.
        NomeServer = nodo.Tag.NomeServer
        NomeDataBase = nodo.Tag.NomeDataBase

        ' Count query. Each Case appends the FROM/JOIN/WHERE but never the ORDER BY.
        Selezione = "Select count(*) as NumeroRecord"
        ' Detail query. The consumer receives these columns in this order. The two
        ' suser_sname(...) expressions carry no alias, so their columns have no name and can only
        ' be read by position. Inserting or moving a column shifts every later position.
        Campi = "Select Postazioni.SIDOrganizzazione, Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding," & _
         " Postazioni.SIDPiano, Postazioni.SIDRoom, Postazioni.SIDPostazione, Postazioni.Contenitore, Postazioni.DescrizionePostazione," & _
         " suser_sname(Postazioni.SIDOperatoreModifica)," & _
         " Postazioni.DataModifica, suser_sname(Postazioni.SIDUtenteDominioAssociato), Postazioni.EMail," & _
         " Postazioni.Telefono, Postazioni.Telefono2, Postazioni.TelefonoMobile, Postazioni.TelefonoFax, Postazioni.TelefonoAbitazione," & _
         " Postazioni.TelefonoAbitazione2, Postazioni.NotePostazione," & _
         " Postazioni.SIDCentroCosto, Postazioni.SIDCentroSubCosto, Postazioni.SIDCentroSubSubCosto," & _
         " Postazioni.SIDFlag1Postazione, Postazioni.NoteFlag1Postazione, Postazioni.SIDFlag2Postazione, Postazioni.NoteFlag2Postazione," & _
         " Postazioni.SIDFlag3Postazione, Postazioni.NoteFlag3Postazione"
        ' Every fragment starts with a space because the fragments are joined with no separator.
        ' Dropping a leading space would fuse two SQL keywords or names.
        TabellePrincipale = " from Postazioni"

        ' A node type with no Case here leaves both queries unfinished and raises no event, so
        ' selecting such a node does nothing.
        Select Case TipoNodo

            ' All three levels produce the same query: every organisation, with only the
            ' GUID_POSTAZIONE_SCARICO_250 and GUID_POSTAZIONE_CARICO workstations left out.
            Case TipoNodoAlberoStruttura.TutteLivello1, _
                TipoNodoAlberoStruttura.TutteLivello2, _
                TipoNodoAlberoStruttura.TutteLivello3, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy

#Region " == SQL: Tutte o Postazioni all'interno di altri Nodi == "

                ' The inner join drops any workstation whose SIDOrganizzazione has no matching
                ' Organizzazioni row, from both the count and the list. The join is also what
                ' makes DescrizioneOrganizzazione available for the ordering.
                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Guid.ToString gives the 36-character hyphenated form. Quoted, SQL Server
                ' converts it to uniqueidentifier for the comparison.
                Filtri = " where Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"

                ' Sorting by organisation description first keeps workstations grouped by
                ' organisation in the global list. Rows that tie on both descriptions come back in
                ' no guaranteed order, because SQL Server fixes no order beyond the ORDER BY keys.
                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' No ORDER BY here. SQL Server rejects ordering an aggregate-only select by
                ' columns that are neither aggregated nor grouped, so appending Ordinamento would
                ' break the count query.
                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                ' Campi gets exactly the same filters as Selezione plus the ordering. Changing one
                ' filter without the other makes the shown count disagree with the rows.
                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                ' The global list title carries no node text, unlike the filtered cases below.
                Titolo = My.Resources.Elenco_postazioni_globale

                ' Argument order must match the event declaration: version, server, database,
                ' timeout, count query, detail query, title.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' Both organisation node types share this branch, so for the same SIDOrganizzazione
            ' they produce identical SQL and the same title text.
            Case TipoNodoAlberoStruttura.Organizzazione, TipoNodoAlberoStruttura.Organizzazione250

                ' The Tag must hold a Guid here; the late-bound value is converted to Guid at this
                ' line.
                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione

#Region " == SQL: Organizzazione == "

                ' This branch uses the same join as the global one. Because the filter below
                ' allows a single organisation, DescrizioneOrganizzazione is the same on every
                ' returned row, so the ordering in practice sorts by DescrizionePostazione alone.
                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The two special workstations are excluded in addition to the organisation
                ' filter.
                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"

                ' The ordering is kept identical to every other branch, so each list is sorted the
                ' same way whatever node produced it.
                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' Selezione still holds only the count prefix when this line runs, because one
                ' Case runs per call. The result reads "Select count(*) as NumeroRecord from
                ' Postazioni inner join Organizzazioni on ... where ...", with no ORDER BY.
                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                ' Filtri is the same string in both queries. A NumeroRecord of 12 therefore
                ' matches 12 detail rows, as long as the data does not change between running the
                ' two queries.
                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                ' The title is the resource text, a space, then the node's own label.
                Titolo = My.Resources.Elenco_postazioni_per_organizzazione & " " & nodo.Text

                ' RaiseEvent runs the handlers synchronously, before this method returns. Nothing
                ' follows the Select, so an exception thrown by a handler propagates to whoever
                ' called this method.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' The area is matched directly against Postazioni.SIDArea. No area table is joined, so
            ' the description shown for the area comes only from the node's label in the title.
            Case TipoNodoAlberoStruttura.Area

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDArea As Guid = nodo.Tag.SIDArea

#Region " == SQL: Area == "

                ' The join is repeated verbatim in every branch. If a new branch omits it, the
                ' shared Ordinamento refers to Organizzazioni.DescrizioneOrganizzazione without a
                ' source and the detail query fails.
                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Only organisation and area are matched. This filter, like those for Sito,
                ' Building, Piano and Room, does not exclude GUID_POSTAZIONE_SCARICO_250 or
                ' GUID_POSTAZIONE_CARICO, so those workstations are listed and counted when their
                ' stored area matches.
                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"

                ' With the organisation fixed by the filter, the first sort key is constant here
                ' as well, so rows are ordered by workstation description.
                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                ' The count query receives the same three fragments as the detail query below,
                ' minus the ordering, keeping the count and the list in step.
                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                ' nodo.Text is the label shown in the tree, not a value read from the Tag. A
                ' different label changes the title but not the query.
                Titolo = My.Resources.Elenco_postazioni_per_area & " " & nodo.Text

                ' Every branch passes ConnectionTimeOut_internal unchanged, so the connection
                ' timeout handed to the handler does not depend on the node type.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' Only the organisation and the site are matched. The area that the node may sit under
            ' is not filtered, so a workstation whose stored SIDArea differs from the parent area
            ' is still listed if its organisation and site match.
            Case TipoNodoAlberoStruttura.Sito

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDSito As Guid = nodo.Tag.SIDSito

#Region " == SQL: Sito == "

                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The site is matched together with the organisation, so a workstation is found
                ' only when both stored keys equal the node's keys.
                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"

                ' The same ordering as every other branch. With one organisation, the list is
                ' sorted by workstation description.
                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                ' The per-site resource text is followed by a space and the node's label, the same
                ' pattern the other location branches use.
                Titolo = My.Resources.Elenco_postazioni_per_sito & " " & nodo.Text

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' The building is matched without its site or area. Workstations are found through
            ' Postazioni.SIDBuilding and the organisation alone.
            Case TipoNodoAlberoStruttura.Building

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDBuilding As Guid = nodo.Tag.SIDBuilding

#Region " == SQL: Building == "

                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"

                ' The ordering is shared unchanged. Only Filtri differs between the location
                ' branches for Area, Sito, Building, Piano and Room.
                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                Titolo = My.Resources.Elenco_postazioni_per_building & " " & nodo.Text

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' The floor is matched through Postazioni.SIDPiano and the organisation only. Its
            ' building, site and area are not part of the filter.
            Case TipoNodoAlberoStruttura.Piano

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDPiano As Guid = nodo.Tag.SIDPiano

#Region " == SQL: Piano == "

                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"

                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                ' The per-floor title uses the node's label, so two floors with the same label in
                ' different buildings produce the same title text.
                Titolo = My.Resources.Elenco_postazioni_per_piano & " " & nodo.Text

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' The room is matched through Postazioni.SIDRoom within the organisation. The entry
            ' and exit branches further down filter on the same column, using fixed room Guids
            ' instead of a Tag value.
            Case TipoNodoAlberoStruttura.Room

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDRoom As Guid = nodo.Tag.SIDRoom

#Region " == SQL: Room == "

                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"

                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                Titolo = My.Resources.Elenco_postazioni_per_room & " " & nodo.Text

                ' Raised once for the room, with the same argument order as every other branch.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' A flag node selects by one flag column only. The three flag columns are independent,
            ' so one workstation can appear under a Flag1, a Flag2 and a Flag3 node at the same
            ' time.
            Case TipoNodoAlberoStruttura.Flag1Postazioni

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDFlag1Postazione As Guid = nodo.Tag.SIDFlag1Postazione

#Region " == SQL: Flag1 == "

                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Each flag filter is scoped to the node's organisation and excludes the two
                ' special workstations. Flag2 and Flag3 below follow the same pattern on their own
                ' columns.
                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                 "   and Postazioni.SIDFlag1Postazione = '" & SIDFlag1Postazione.ToString & "'"

                ' The ordering is shared with the location branches. Flag values do not take part
                ' in the sort.
                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                Titolo = My.Resources.Elenco_postazioni_per_flag1 & " " & nodo.Text

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' The same structure as the Flag1 branch, using SIDFlag2Postazione from the Tag and
            ' the Postazioni column of the same name.
            Case TipoNodoAlberoStruttura.Flag2Postazioni

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDFlag2Postazione As Guid = nodo.Tag.SIDFlag2Postazione

#Region " == SQL: Flag2 == "

                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                 "   and Postazioni.SIDFlag2Postazione = '" & SIDFlag2Postazione.ToString & "'"

                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                Titolo = My.Resources.Elenco_postazioni_per_flag2 & " " & nodo.Text

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' The same structure as the Flag1 branch, using SIDFlag3Postazione from the Tag and
            ' the Postazioni column of the same name.
            Case TipoNodoAlberoStruttura.Flag3Postazioni

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDFlag3Postazione As Guid = nodo.Tag.SIDFlag3Postazione

#Region " == SQL: Flag3 == "

                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                 "   and Postazioni.SIDFlag3Postazione = '" & SIDFlag3Postazione.ToString & "'"

                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                Titolo = My.Resources.Elenco_postazioni_per_flag3 & " " & nodo.Text

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' This is the first of three branches that join the link table. Unlike the location
            ' and flag branches that exclude them, its filter does not exclude
            ' GUID_POSTAZIONE_SCARICO_250 or GUID_POSTAZIONE_CARICO.
            Case TipoNodoAlberoStruttura.CartaDiServizio

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDGruppoDiServizi As Guid = nodo.Tag.SIDGruppoDiServizi

#Region " == SQL: Carta di servizio == "

                ' The link table is joined on organisation and workstation. A workstation appears
                ' once for every matching link row, and count(*) counts every such row.
                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" & _
                " inner join SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni" & _
                "   on (Postazioni.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione" & _
                 "  and Postazioni.SIDPostazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDPostazione)"

                ' Only the service group is matched. A workstation linked to several services or
                ' technical roles inside this group therefore appears, and is counted, once per
                ' link row.
                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"

                ' Duplicate rows for one workstation share both sort keys, so they appear next to
                ' each other in the list, in no fixed order among themselves.
                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                ' The title uses the group-of-services resource text with the node's label
                ' appended.
                Titolo = My.Resources.Elenco_postazioni_per_gruppo_di_servizi & " " & nodo.Text

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' The Tag must expose SIDGruppoDiServizi as well as SIDServizioEnterprise, because the
            ' service is matched together with its group.
            Case TipoNodoAlberoStruttura.ServizioEnterprise

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDGruppoDiServizi As Guid = nodo.Tag.SIDGruppoDiServizi
                Dim SIDServizioEnterprise As Guid = nodo.Tag.SIDServizioEnterprise

#Region " == SQL: Servizio Enterprise == "

                ' For example, a workstation with two link rows under this group and service, one
                ' per technical role, yields two joined rows. NumeroRecord is then 2 and the list
                ' shows that workstation twice.
                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" & _
                " inner join SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni" & _
                "   on (Postazioni.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione" & _
                 "  and Postazioni.SIDPostazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDPostazione)"

                ' Adding the enterprise service narrows the link rows. A workstation can still
                ' repeat if it has several technical roles under this service.
                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'" & _
                 "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"

                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                Titolo = My.Resources.Elenco_postazioni_per_servizio_enterprise & " " & nodo.Text

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' This is the most specific service branch. It reads four Guids from the Tag, so a
            ' node of this type must expose every one of them.
            Case TipoNodoAlberoStruttura.RuoloTecnico

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDGruppoDiServizi As Guid = nodo.Tag.SIDGruppoDiServizi
                Dim SIDServizioEnterprise As Guid = nodo.Tag.SIDServizioEnterprise
                Dim SIDRuoloTecnico As Guid = nodo.Tag.SIDRuoloTecnico

#Region " == SQL: Ruolo tecnico == "

                ' The join condition pairs only the organisation and workstation keys, while
                ' group, service and role are restricted in the WHERE. For an inner join this
                ' returns the same rows as placing them in the ON clause.
                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" & _
                " inner join SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni" & _
                "   on (Postazioni.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione" & _
                 "  and Postazioni.SIDPostazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDPostazione)"

                ' Group, service and role are all matched. Each workstation appears once for each
                ' link row that carries this full combination.
                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'" & _
                 "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'" & _
                 "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDRuoloTecnico = '" & SIDRuoloTecnico.ToString & "'"

                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                Titolo = My.Resources.Elenco_postazioni_per_ruolo_tecnico & " " & nodo.Text

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' Only SIDCentroCosto is matched at the first level, so workstations assigned to any
            ' sub-centre beneath this cost centre are included too.
            Case TipoNodoAlberoStruttura.CentroDiCosto1Livello

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDCentroCosto As Guid = nodo.Tag.SIDCentroCosto

#Region " == SQL: Centro Di Costo == "

                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                 "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"

                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                ' The first-level cost-centre title has its own resource text, distinct from those
                ' of the second and third levels.
                Titolo = My.Resources.Elenco_postazioni_per_centro_di_costo_di_primo_livello & " " & nodo.Text

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' The Tag must expose both SIDCentroCosto and SIDCentroSubCosto. SIDCentroSubSubCosto
            ' is not filtered, so any third-level assignment beneath the sub-centre is included.
            Case TipoNodoAlberoStruttura.CentroDiCosto2Livello

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDCentroCosto As Guid = nodo.Tag.SIDCentroCosto
                Dim SIDCentroSubCosto As Guid = nodo.Tag.SIDCentroSubCosto

#Region " == SQL: Centro Di Costo == "

                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' A second-level cost centre is matched together with its first-level parent. A
                ' workstation whose stored parent differs from the node's parent is not returned,
                ' even if the sub-centre matches.
                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                 "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'" & _
                 "   and Postazioni.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"

                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                Titolo = My.Resources.Elenco_postazioni_per_centro_di_costo_di_secondo_livello & " " & nodo.Text

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' A third-level node reads four Guids from the Tag. A workstation is returned only if
            ' its stored cost-centre path matches all three levels exactly.
            Case TipoNodoAlberoStruttura.CentroDiCosto3Livello

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDCentroCosto As Guid = nodo.Tag.SIDCentroCosto
                Dim SIDCentroSubCosto As Guid = nodo.Tag.SIDCentroSubCosto
                Dim SIDCentroSubSubCosto As Guid = nodo.Tag.SIDCentroSubSubCosto

#Region " == SQL: Centro Di Costo 3 Livello == "

                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third level: all three cost-centre columns must match the node's path.
                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                 "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'" & _
                 "   and Postazioni.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'" & _
                 "   and Postazioni.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"

                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                ' The title uses the third-level resource text followed by the node's label.
                Titolo = My.Resources.Elenco_postazioni_per_centro_di_costo_di_terzo_livello & " " & nodo.Text

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' The contract is matched on Postazioni.SIDContratto alone, so workstations under any
            ' coverage or priority of that contract are listed.
            Case TipoNodoAlberoStruttura.Contratto

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDContratto As Guid = nodo.Tag.SIDContratto

#Region " == SQL: Contratto == "

                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The contract filter also excludes the two special workstations and stays within
                ' the node's organisation.
                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                 "   and Postazioni.SIDContratto = '" & SIDContratto.ToString & "'"

                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                Titolo = My.Resources.Elenco_postazioni_per_contratto & " " & nodo.Text

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' For example, take two workstations under the same contract, one with this coverage
            ' and one with another coverage. This branch returns NumeroRecord 1 and lists only the
            ' first.
            Case TipoNodoAlberoStruttura.CopertureEconomiche

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDContratto As Guid = nodo.Tag.SIDContratto
                Dim SIDCopertura As Guid = nodo.Tag.SIDCopertura

#Region " == SQL: Copertura Economica == "

                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Coverage is matched together with its contract, so the node must carry both
                ' SIDContratto and SIDCopertura.
                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                 "   and Postazioni.SIDContratto = '" & SIDContratto.ToString & "'" & _
                 "   and Postazioni.SIDCopertura = '" & SIDCopertura.ToString & "'"

                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                Titolo = My.Resources.Elenco_postazioni_per_tipo_di_copertura & " " & nodo.Text

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' Priority and coverage are separate columns on Postazioni. A workstation is therefore
            ' listed under one coverage node and one priority node of the same contract
            ' independently of each other.
            Case TipoNodoAlberoStruttura.TipoDiPriorità

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDContratto As Guid = nodo.Tag.SIDContratto
                Dim SIDPriorità As Guid = nodo.Tag.SIDPriorità

#Region " == SQL: Tipo di Priorità == "

                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Priority is matched together with its contract, as for coverage.
                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                 "   and Postazioni.SIDContratto = '" & SIDContratto.ToString & "'" & _
                 "   and Postazioni.SIDPriorità = '" & SIDPriorità.ToString & "'"

                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                Titolo = My.Resources.Elenco_postazioni_per_tipo_di_priorità & " " & nodo.Text

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' At the first level only SIDTipoGruppoSupporto1 is matched, so workstations in any
            ' second-level type or group beneath it are included.
            Case TipoNodoAlberoStruttura.GruppoDiSupporto1Livello

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDTipoGruppoSupporto1 As Guid = nodo.Tag.SIDTipoGruppoSupporto1

#Region " == SQL: Tipo di Gruppo di Supporto == "

                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' First-level support group type, matched within the organisation.
                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                 "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"

                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                Titolo = My.Resources.Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_primo_livello & " " & nodo.Text

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' The Tag must expose both type levels. SIDGruppoSupporto is not filtered, so every
            ' group under this second-level type is included.
            Case TipoNodoAlberoStruttura.GruppoDiSupporto2Livello

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDTipoGruppoSupporto1 As Guid = nodo.Tag.SIDTipoGruppoSupporto1
                Dim SIDTipoGruppoSupporto2 As Guid = nodo.Tag.SIDTipoGruppoSupporto2

#Region " == SQL: Tipo di Gruppo di Supporto == "

                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The second level also requires the first-level type to match the node's.
                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                 "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'" & _
                 "   and Postazioni.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"

                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                Titolo = My.Resources.Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & nodo.Text

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' A support-group node reads four Guids, and each one must be present on its Tag for
            ' the late-bound reads to succeed.
            Case TipoNodoAlberoStruttura.GruppoDiSupporto

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                Dim SIDTipoGruppoSupporto1 As Guid = nodo.Tag.SIDTipoGruppoSupporto1
                Dim SIDTipoGruppoSupporto2 As Guid = nodo.Tag.SIDTipoGruppoSupporto2
                Dim SIDGruppoSupporto As Guid = nodo.Tag.SIDGruppoSupporto

#Region " == SQL: Gruppo di Supporto == "

                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' A support group is found only through its full path: first-level type,
                ' second-level type and group.
                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                 "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'" & _
                 "   and Postazioni.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'" & _
                 "   and Postazioni.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"

                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                ' The title uses the support-group resource text followed by the node's label.
                Titolo = My.Resources.Elenco_postazioni_per_gruppo_di_supporto & " " & nodo.Text

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' Entry and exit positions are fixed rooms identified by FunzioniRentador constants,
            ' so the Tag supplies only the organisation for these branches.
            Case TipoNodoAlberoStruttura.PosizioneIngresso

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione

#Region " == SQL: Posizione di ingresso == "

                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Selects by the fixed GUID_ROOM_INGRESSO room. The two special workstations are
                ' not excluded here; they are excluded in the exit-position cases.
                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDRoom = '" & FunzioniRentador.GUID_ROOM_INGRESSO.ToString & "'"

                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                ' A fixed title. The node's label is not appended for the entry position.
                Titolo = My.Resources.Elenco_postazioni_contenute_nella_posizione_di_ingresso

                ' Raised with the fixed entry-position title assigned just above.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            ' This branch differs from the entry branch in the room constant and in excluding the
            ' special workstations. The order of the AND terms, swapped here relative to other
            ' branches, does not change the result.
            Case TipoNodoAlberoStruttura.PosizioneUscita

                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione

#Region " == SQL: Posizione di uscita == "

                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Exit position: GUID_ROOM_USCITA, with both special workstations removed.
                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDRoom = '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                ' The same ordering as all other branches. Exit-room workstations are sorted by
                ' description, not by when they were moved.
                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                ' A fixed title, as for the entry position.
                Titolo = My.Resources.Elenco_postazioni_contenute_nella_posizione_di_uscita

                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

            Case TipoNodoAlberoStruttura.PosizioneUscitaPerAnno

                ' The year read next must fit a Short (-32768 to 32767), otherwise the conversion
                ' throws and no event is raised.
                Dim SIDOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                ' The Tag must expose AnnoScaricamento as a number that converts to Short.
                Dim AnnoScaricamento As Short = nodo.Tag.AnnoScaricamento

#Region " == SQL: Posizione di uscita per anno == "

                ' This branch is the exit-position filter with one extra year condition. It uses
                ' the same join and exclusions as the branch above.
                TabelleCollegate = " inner join Organizzazioni" & _
                "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The year is compared against dbo.FNWorkstationLastMove for each row. A
                ' workstation for which that function returns NULL gives a NULL year and is never
                ' matched. AnnoScaricamento is a Short, so it is appended as a bare unquoted
                ' integer.
                Filtri = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                 "   and Postazioni.SIDRoom = '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                 "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                 "   and year(dbo.FNWorkstationLastMove(Postazioni.SIDOrganizzazione, Postazioni.SIDPostazione)) = " & AnnoScaricamento

                ' The year condition lives in Filtri, so it restricts the count and the detail
                ' query together, and NumeroRecord stays consistent with the listed rows.
                Ordinamento = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

                Selezione = Selezione & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri

                Campi = Campi & _
                    TabellePrincipale & _
                    TabelleCollegate & _
                    Filtri & _
                    Ordinamento

                ' This title ends with the year from the Tag, not with the node's label.
                Titolo = My.Resources.Elenco_postazioni_contenute_nella_posizione_di_uscita_per_l_anno & " " & AnnoScaricamento

                ' Raised once with the per-year title, which ends with the year number rather than
                ' the node's label.
                RaiseEvent RichiestaQueryPostazioni250(VersioneDataBase, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Selezione, Campi, Titolo)

#End Region

        End Select

#End Region

    End Sub

End Class

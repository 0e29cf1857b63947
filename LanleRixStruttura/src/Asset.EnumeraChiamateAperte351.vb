' Builds SQL fragments that select the open tickets tied to the node selected in the Albero tree,
' and passes them to whoever handles RichiestaQueryChiamateAperte351. There are three parallel
' sets: one over the StoricoChiamate table, one over VWListOfTicketsAssignedToMyGroups and one
' over VWListOfTicketsAssignedToMe. Each set has a table, a join and a where string. Every input
' is read late-bound from the node's Tag: first the node type and connection details, then, inside
' the single matching Select Case branch, the identifiers that branch compares. Each fragment
' starts at ' from', so the select list and the execution belong to the event's handlers. Only the
' operator branch talks to the user, asking whether to narrow its list to one support group.
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura.FunzioniRentador

Partial Public Class Asset
    Inherits UserControl

    '*****************************************************************************************************************************************
    '*
    '*      Metodi di conteggio delle chiamate aperte su richiesta del cliente 351 e filtrabili sulla base delle macro-organizzazioni ecc...
    '*
    '*****************************************************************************************************************************************

#Region "CheckChiamateAperte351"


    ''' <summary>
    ''' Enumera le chiamate aperte e non evase del 351
    ''' </summary>
    Public Sub EnumeraChiamateAperte351()

        ' This method builds filters for open tickets under the selected tree node against three
        ' sources: the full history, the my-groups view and the my-tickets view. It raises one
        ' event carrying all three, or none when the node type is unlisted or the operator dialog
        ' is cancelled.
        Dim NomeServerLocale As String
        ' Server and database names come from the selected node, not from settings of the control.
        ' They travel to the handler as the event's first two arguments, so the node decides which
        ' database its lists are read from.
        Dim NomeDataBaseLocale As String
        ' The Tag is late-bound but this variable is typed as Version, so the Tag's
        ' VersioneDataBase member must hold a Version or Nothing for the assignment to succeed.
        Dim versioneDB As Version

        ' Initialising an enum variable to Nothing gives it the member whose value is zero. It is
        ' overwritten from the Tag before the Select Case reads it.
        Dim TipoNodoLocale As TipoNodoAlberoStruttura = Nothing
        ' This empty TreeNode is replaced by Albero.SelectedNode before any member is read, so
        ' none of its own properties reach the filters.
        Dim NodoSelezionatoLocale As New TreeNode

        ' False unless the accessory-service branch sets it. The event always receives it.
        Dim FiltroAlbero As Boolean = False

        ' The join and where strings start empty on each call and receive text in exactly one
        ' branch, so no filter from an earlier selection can carry over.
        Dim TabellaStorico As String = ""
        ' Every branch begins this string with the inner join to Organizzazioni. Branches that
        ' need more tables append further inner joins after it. Their ON clauses may name
        ' Organizzazioni or any table joined earlier in the same string.
        Dim Join1Storico As String = ""
        ' This string holds finished clause text, not a list of predicates. The branch writes the
        ' ' where' keyword itself, then appends each further condition as '  and ...'.
        Dim WhereStorico As String = ""
        Dim OrderByStorico As String = ""

        ' The my-groups set mirrors the history set fragment for fragment. Only the name used as
        ' the column prefix changes.
        Dim TabellaTGP As String = ""
        Dim Join1TGP As String = ""
        ' WhereTGP never refers to StoricoChiamate columns. Each predicate is prefixed with the
        ' view name, except those on tables joined by name, such as
        ' StoricoChiamateServiziAccessori, the component tables or GruppiSupportoOperatori.
        Dim WhereTGP As String = ""
        Dim OrderByTGP As String = ""

        ' The my-tickets set is the third copy. TabellaTM, Join1TM and WhereTM are filled in the
        ' same order and with the same predicates as their history counterparts.
        Dim TabellaTM As String = ""
        Dim Join1TM As String = ""
        ' As with WhereTGP, predicates here carry the view name as prefix. The view therefore has
        ' to expose every ticket column a branch tests; SIDOrganizzazione, DataChiusura and
        ' DataAnnullamento are needed in every branch.
        Dim WhereTM As String = ""
        Dim OrderByTM As String = ""

        ' Each branch sets this right before its own RaiseEvent. It has no default value, so every
        ' path that reaches the event has assigned it first.
        Dim Titolo As String

        'In base al tipo di nodo originano dei comportamenti diversi. Il tipo di nodo viene definito nella finestra di scelta della ubicazione di esplorazione
        NodoSelezionatoLocale = Albero.SelectedNode

        ' Tag is an Object, so TipoNodo and the other members are resolved at run time. A null
        ' selected node fails here. A Tag lacking a member that its branch reads fails at that
        ' read.
        TipoNodoLocale = NodoSelezionatoLocale.Tag.TipoNodo
        ' These reads run before the Select Case. Every node type, even one no branch below
        ' handles, needs NomeServer and NomeDataBase on its Tag, or the call stops here with an
        ' exception.
        NomeServerLocale = NodoSelezionatoLocale.Tag.NomeServer
        ' No fragment below embeds the server or database name. Which database is queried depends
        ' only on these two values reaching the handler.
        NomeDataBaseLocale = NodoSelezionatoLocale.Tag.NomeDataBase
        ' The database version is read from the Tag and passed on to the event untouched.
        versioneDB = NodoSelezionatoLocale.Tag.VersioneDataBase

        ' Each fragment opens with a space. Joining the table, join and where strings end to end
        ' therefore keeps the SQL keywords separated.
        TabellaStorico = " from StoricoChiamate"
        OrderByStorico = " order by Organizzazioni.DescrizioneOrganizzazione,   StoricoChiamate.AnnoRiferimento,   StoricoChiamate.NumeroChiamata"

        ' The view name is also the column prefix in every predicate. Each view must expose the
        ' same ticket columns the history table offers for a given branch.
        TabellaTGP = " from VWListOfTicketsAssignedToMyGroups"
        OrderByTGP = " order by Organizzazioni.DescrizioneOrganizzazione,   VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,   VWListOfTicketsAssignedToMyGroups.NumeroChiamata"

        ' The my-tickets view is the third source. Its joins and filters parallel the other two in
        ' every branch.
        TabellaTM = " from VWListOfTicketsAssignedToMe"
        OrderByTM = " order by Organizzazioni.DescrizioneOrganizzazione,   VWListOfTicketsAssignedToMe.AnnoRiferimento,   VWListOfTicketsAssignedToMe.NumeroChiamata"

        ' There is no Case Else. A node type not listed here builds nothing, raises no event and
        ' returns silently.
        Select Case TipoNodoLocale

            ' Area node. It is the model for every function-based branch. A dbo.FNTicketObject
            ' function takes the four-part ticket key of organisation, type, year and number, and
            ' its result is compared with the node's identifier.
            Case TipoNodoAlberoStruttura.TN_Area

                'Chiamate aperte per area
                Dim SIDOrganizzazione As Guid
                ' Locals declared inside a Case block are scoped to that block. That is why every
                ' branch can declare its own SIDOrganizzazione and its own id variable without
                ' clashing.
                Dim SIDArea As Guid

                ' The organisation comes from the node, not from the ticket. Only tickets of the
                ' node's organisation can match, whatever area the function derives for them.
                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                ' A Tag without SIDArea throws MissingMemberException at this late-bound read. The
                ' organisation read has already succeeded by then, and no string has been appended
                ' yet.
                SIDArea = NodoSelezionatoLocale.Tag.SIDArea

                ' Every branch inner-joins Organizzazioni. A ticket whose organisation has no row
                ' there is missing from all three lists.
                Join1Storico &= " inner join Organizzazioni"
                ' Organizzazioni is linked through SIDOrganizzazione alone, so each ticket row
                ' appears once for every Organizzazioni row with that key. A unique key there
                ' keeps one row per ticket.
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' This first predicate must begin with " where". Every later one begins with "
                ' and", so reordering the lines must keep this one first.
                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The function receives the ticket's four key columns. Each source queried must
                ' therefore expose SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento and
                ' NumeroChiamata under those names.
                WhereStorico &= "  and dbo.FNTicketObjectPositionArea(StoricoChiamate.SIDOrganizzazione,"
                ' Every dbo.FNTicketObject function in this method takes its arguments in the
                ' order organisation, ticket type, year, number. Reordering these lines would hand
                ' the wrong column to each parameter.
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                ' The node identifier is compared as a quoted literal of Guid.ToString. In its
                ' default form that is 32 hex digits and 4 hyphens, 36 characters, or 38 with the
                ' quotes.
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDArea.ToString & "'"
                ' A ticket counts as open only when it has neither a closing date nor a
                ' cancellation date. A cancelled ticket that was never closed is still excluded.
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                ' The cancellation test appears in all three queries of every branch, so the three
                ' lists always share one definition of open.
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                ' The my-groups query repeats the history query with the view name as prefix. Any
                ' change to one filter has to be made in all three, or the lists will disagree.
                Join1TGP &= " inner join Organizzazioni"
                ' The view reaches Organizzazioni through its own SIDOrganizzazione column, so it
                ' must expose that column under that name.
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' This where clause starts again with ' where' because it belongs to a separate
                ' statement. The three where strings are never combined in this method.
                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The same area function runs on the view's key columns. A ticket that appears
                ' both in the history table and in the view is judged by the same rule in both
                ' lists.
                WhereTGP &= "  and dbo.FNTicketObjectPositionArea(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDArea.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                ' The my-tickets query is the third copy of the same filter, prefixed with
                ' VWListOfTicketsAssignedToMe.
                Join1TM &= " inner join Organizzazioni"
                ' A view row whose SIDOrganizzazione is NULL can never satisfy this equality, so
                ' it drops out before any where test runs.
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Leading with the organisation equality keeps the three where clauses identical
                ' in structure, apart from the prefix.
                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' SQL Server does not promise to evaluate and-joined predicates in written order.
                ' The function may therefore run on rows that fail the organisation test;
                ' correctness does not depend on the order.
                WhereTM &= "  and dbo.FNTicketObjectPositionArea(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDArea.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The title is the resource string, a space and the node text, for example the
                ' area resource followed by the node's displayed name.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_area & " " & NodoSelezionatoLocale.Text
                ' The argument order is server, database, timeout, version, tree flag, then table,
                ' join and where for history, my groups and me, and finally the title. Handlers
                ' depend on this order.
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Site node. It follows the area pattern with FNTicketObjectPositionSito and the Tag's
            ' SIDSito.
            Case TipoNodoAlberoStruttura.TN_Sito

                'Chiamate aperte per sito
                Dim SIDOrganizzazione As Guid
                ' The branch is chosen by the Tag's TipoNodo alone. A Tag whose TipoNodo says
                ' TN_Sito must also carry SIDSito, or the read below fails.
                Dim SIDSito As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                ' The site id is not joined to any site table. An id that no ticket's derived site
                ' equals simply yields three empty lists.
                SIDSito = NodoSelezionatoLocale.Tag.SIDSito

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The shape matches the area branch: an organisation test, then the function test.
                ' Only the function name and the compared id change.
                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The site is derived per ticket by this function. A ticket whose site cannot be
                ' derived gives NULL, fails the equality, and stays out of every site list.
                WhereStorico &= "  and dbo.FNTicketObjectPositionSito(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                ' The site identifier is compared as a quoted Guid string with the function's
                ' result.
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDSito.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The my-groups query calls the same site function with the view's columns.
                ' Renaming the function means changing all three where strings.
                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectPositionSito(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDSito.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectPositionSito(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDSito.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' Caption example: for a node whose text is "North Wing", the title is the site
                ' resource text, one space, then "North Wing".
                Titolo = My.Resources.Elenco_chiamate_aperte_per_sito & " " & NodoSelezionatoLocale.Text
                ' RaiseEvent calls every attached handler synchronously, in order. The Sub does
                ' not return until all handlers finish with this call's fragments.
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Building node. It follows the area pattern with FNTicketObjectPositionBuilding and
            ' SIDBuilding.
            Case TipoNodoAlberoStruttura.TN_Building

                'Chiamate aperte per building
                Dim SIDOrganizzazione As Guid
                ' SIDBuilding is typed Guid like every other id here. Whatever the Tag stores must
                ' convert to Guid on assignment, or the branch fails before any text is built.
                Dim SIDBuilding As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDBuilding = NodoSelezionatoLocale.Tag.SIDBuilding

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Building membership comes from a scalar function, not from a join. This test
                ' adds no table to Join1Storico, so it cannot multiply ticket rows.
                WhereStorico &= "  and dbo.FNTicketObjectPositionBuilding(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDBuilding.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectPositionBuilding(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDBuilding.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectPositionBuilding(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDBuilding.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' Each position level has its own title resource: area, site, building, floor,
                ' room and workstation. The fixed rooms and workstations reuse the plain room and
                ' workstation titles.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_building & " " & NodoSelezionatoLocale.Text
                ' Handlers are invoked directly by RaiseEvent. An exception thrown inside one
                ' propagates out of this Sub to its caller.
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Floor node. It follows the area pattern with FNTicketObjectPositionPiano and
            ' SIDPiano.
            Case TipoNodoAlberoStruttura.TN_Piano

                'Chiamate aperte per piano
                Dim SIDOrganizzazione As Guid
                ' Floors are compared through FNTicketObjectPositionPiano. A floor node supplies
                ' SIDPiano, and the building and site holding it are not read here.
                Dim SIDPiano As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDPiano = NodoSelezionatoLocale.Tag.SIDPiano

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' A ticket qualifies when its organisation equals the Tag's and the function's
                ' floor equals SIDPiano. Building and site are not tested, so the floor id alone
                ' picks the floor within the organisation.
                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectPositionPiano(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDPiano.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectPositionPiano(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDPiano.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectPositionPiano(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDPiano.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' Caption example: the floor resource, one space, then the node text, such as
                ' "Floor 3".
                Titolo = My.Resources.Elenco_chiamate_aperte_per_piano & " " & NodoSelezionatoLocale.Text
                ' Every branch passes Me.ConnectionTimeOut_internal, the control's own timeout,
                ' rather than a value from the Tag. All node types therefore share one timeout.
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Room node. It uses FNTicketObjectPositionRoom with the Tag's SIDRoom, the same
            ' function as the entrance and exit room nodes.
            Case TipoNodoAlberoStruttura.TN_Room

                'Chiamate aperte per room
                Dim SIDOrganizzazione As Guid
                ' This is the only room branch that reads SIDRoom. The entrance and exit branches
                ' use the same function but take their room id from constants.
                Dim SIDRoom As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDRoom = NodoSelezionatoLocale.Tag.SIDRoom

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                WhereStorico &= "  and dbo.FNTicketObjectPositionRoom(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                ' An ordinary room id and the fixed entrance or exit ids go through the same
                ' comparison. A room node whose SIDRoom equalled one of those constants would list
                ' the same tickets as that fixed node.
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDRoom.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDRoom.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDRoom.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' Caption example: the room resource, one space, then the node text shown in the
                ' tree.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_room & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Entrance-room node. No room id is read from the Tag. The room function's result is
            ' compared with the fixed FunzioniRentador.GUID_ROOM_INGRESSO, so the node supplies
            ' only the organisation.
            Case TipoNodoAlberoStruttura.TN_RoomIngresso

                'Chiamate aperte per room ingresso
                Dim SIDOrganizzazione As Guid

                ' Entrance nodes need only SIDOrganizzazione on the Tag. No room member is read,
                ' so a Tag without SIDRoom still works here.
                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The organisation test keeps the shared entrance-room constant inside one
                ' organisation's tickets. Without it, entrance-room tickets of every organisation
                ' would match.
                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectPositionRoom(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                ' The fixed entrance-room identifier replaces a node value here. Every
                ' organisation's entrance room shares this one id in the comparison.
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & FunzioniRentador.GUID_ROOM_INGRESSO.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' The same fixed entrance-room identifier is used for the my-groups view, so
                ' changing the constant changes all three lists together.
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & FunzioniRentador.GUID_ROOM_INGRESSO.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & FunzioniRentador.GUID_ROOM_INGRESSO.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The entrance room reuses the ordinary room title resource. Only the node text
                ' tells it apart in the caption.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_room & " " & NodoSelezionatoLocale.Text
                ' The room id is a constant, so two entrance nodes of the same organisation raise
                ' identical fragments. They differ only in the node text inside the caption.
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Exit-room node. As with the entrance room, the only node value is the organisation.
            ' The room is the fixed FunzioniRentador.GUID_ROOM_USCITA.
            Case TipoNodoAlberoStruttura.TN_RoomUscita

                'Chiamate aperte per room uscita
                Dim SIDOrganizzazione As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' As in the entrance branch, this organisation test keeps the shared exit-room
                ' constant from matching exit rooms of other organisations.
                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                WhereStorico &= "  and dbo.FNTicketObjectPositionRoom(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                ' The fixed exit-room identifier is the compared value. It goes through the same
                ' FNTicketObjectPositionRoom function as an ordinary room.
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The exit room also reuses the room title resource.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_room & " " & NodoSelezionatoLocale.Text
                ' As with the entrance node, two exit nodes of one organisation produce the same
                ' fragments and differ only in the caption.
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)


            ' Workstation node. It uses FNTicketObjectPositionPostazione with the Tag's
            ' SIDPostazione, the same function as the loading and unloading nodes.
            Case TipoNodoAlberoStruttura.TN_Postazione

                'Chiamate aperte per postazione
                Dim SIDOrganizzazione As Guid
                ' SIDPostazione is the only id besides the organisation. The area, building or
                ' room that holds the workstation is not tested.
                Dim SIDPostazione As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDPostazione = NodoSelezionatoLocale.Tag.SIDPostazione

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectPositionPostazione(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                ' Here the compared value comes from the Tag. Placing a constant on the right of
                ' the same comparison gives the loading and unloading lists below.
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDPostazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDPostazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDPostazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' Workstation caption: the workstation resource, one space, then the node text.
                ' The loading and unloading nodes build theirs the same way.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_postazione & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Loading-workstation node. No workstation id comes from the Tag. The workstation
            ' function is compared with the fixed FunzioniRentador.GUID_POSTAZIONE_CARICO.
            Case TipoNodoAlberoStruttura.TN_PostazioneCarico

                'Chiamate aperte per postazione di carico
                Dim SIDOrganizzazione As Guid

                ' Only the organisation is needed from a loading-workstation Tag. The workstation
                ' id is the constant used in the three where strings.
                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Testing the organisation first keeps the loading-workstation constant within one
                ' organisation's tickets.
                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectPositionPostazione(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                ' The fixed loading-workstation identifier goes through
                ' FNTicketObjectPositionPostazione, the same function as an ordinary workstation
                ' node.
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_postazione & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Unloading-workstation node. It works like the loading node, with the fixed
            ' FunzioniRentador.GUID_POSTAZIONE_SCARICO_250 as the compared value.
            Case TipoNodoAlberoStruttura.TN_PostazioneScarico250

                'Chiamate aperte per postazione di scarico
                Dim SIDOrganizzazione As Guid

                ' An unloading-workstation Tag supplies only the organisation. The compared
                ' workstation is the GUID_POSTAZIONE_SCARICO_250 constant.
                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectPositionPostazione(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                ' The fixed unloading-workstation identifier is compared with the ticket's
                ' workstation. Only the organisation comes from the node.
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                ' Only the indentation inside this literal differs from the other branches. The
                ' SQL text is equivalent.
                WhereTGP &= "      VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "      VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "      VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "      VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "      VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "      VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' Both fixed-workstation nodes reuse the ordinary workstation title resource.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_postazione & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Hardware node. It compares the ticket's SIDOggetto directly with the hardware id.
            ' The enterprise-service node uses the same column with a different Tag member.
            Case TipoNodoAlberoStruttura.TN_Hardware

                'Chiamate aperte per oggetto hardware
                Dim SIDOrganizzazione As Guid
                ' Only tickets whose SIDOggetto equals this id match. The type, manufacturer and
                ' model branches further down reach wider sets through lookup functions.
                Dim SIDHardware As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDHardware = NodoSelezionatoLocale.Tag.SIDHardware

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' This is a direct column equality, with no lookup function, unlike the
                ' position-based nodes.
                WhereStorico &= "  and StoricoChiamate.SIDOggetto = '" & SIDHardware.ToString & "'"
                ' The whole filter is four plain column tests on the history row: organisation,
                ' object, closing date and cancellation date.
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The my-groups view must expose SIDOggetto under that name, or the statement
                ' fails when it is run.
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDOggetto = '" & SIDHardware.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDOggetto = '" & SIDHardware.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_oggetto_hardware & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Workstation-type node. It uses FNTicketObjectTipoPostazione. The result is compared
            ' with the workstation type, not with a single workstation.
            Case TipoNodoAlberoStruttura.TN_TipoPostazione

                'Chiamate aperte per tipo di postazione
                Dim SIDOrganizzazione As Guid
                ' FNTicketObjectTipoPostazione derives the workstation type per ticket. Every
                ' workstation of that type in the organisation contributes tickets, with no join
                ' added.
                Dim SIDTipoPostazione As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDTipoPostazione = NodoSelezionatoLocale.Tag.SIDTipoPostazione

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectTipoPostazione(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDTipoPostazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectTipoPostazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDTipoPostazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectTipoPostazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDTipoPostazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_ticket_aperti_per_tipo_di_postazione & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Flag 1 node. It is a direct column equality on the ticket's SIDFlag1. The general
            ' flag nodes instead reach flags through component tables.
            Case TipoNodoAlberoStruttura.TN_FLag1

                'Chiamate aperte per flag
                Dim SIDOrganizzazione As Guid
                ' A ticket whose SIDFlag1 is NULL never equals the quoted id, so unflagged tickets
                ' stay out of every flag-1 list.
                Dim SIDFlag1 As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDFlag1 = NodoSelezionatoLocale.Tag.SIDFlag1

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.SIDFlag1 = '" & SIDFlag1.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The view must carry SIDFlag1 under that name. The general flag 1 branch relies
                ' on the same column through its TipiFlag1 join.
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDFlag1 = '" & SIDFlag1.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDFlag1 = '" & SIDFlag1.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' Flags 1, 2 and 3 all use this one flag resource. The caption shows which flag
                ' was chosen only through the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Flag 2 node. It is a direct column equality on SIDFlag2, using the same flag title
            ' as flags 1 and 3.
            Case TipoNodoAlberoStruttura.TN_FLag2

                'Chiamate aperte per flag
                Dim SIDOrganizzazione As Guid
                ' This has the same shape as the flag 1 branch, with SIDFlag2 in the Tag read and
                ' in all three where strings.
                Dim SIDFlag2 As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDFlag2 = NodoSelezionatoLocale.Tag.SIDFlag2

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.SIDFlag2 = '" & SIDFlag2.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDFlag2 = '" & SIDFlag2.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDFlag2 = '" & SIDFlag2.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Flag 3 node. It is a direct column equality on SIDFlag3.
            Case TipoNodoAlberoStruttura.TN_FLag3

                'Chiamate aperte per flag
                Dim SIDOrganizzazione As Guid
                ' The Tag must carry SIDFlag3. Flags 1 and 2 are neither read nor tested, so a
                ' ticket matches on its third flag whatever the other two hold.
                Dim SIDFlag3 As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDFlag3 = NodoSelezionatoLocale.Tag.SIDFlag3

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.SIDFlag3 = '" & SIDFlag3.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDFlag3 = '" & SIDFlag3.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDFlag3 = '" & SIDFlag3.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' First-level problem-type node. It is a direct equality on SIDTipoProblema1.
            Case TipoNodoAlberoStruttura.TN_TipoProblema1

                'Chiamate aperte per tipo di problema di primo livello
                Dim SIDOrganizzazione As Guid
                ' The first-level problem type is a plain ticket column. Tickets match whatever
                ' their second and third levels hold, since those columns are not tested.
                Dim SIDTipoProblema1 As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDTipoProblema1 = NodoSelezionatoLocale.Tag.SIDTipoProblema1

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_di_problema_di_primo_livello & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Second-level problem-type node. It is a direct equality on SIDTipoProblema2. The
            ' first and third levels are not tested.
            Case TipoNodoAlberoStruttura.TN_TipoProblema2

                'Chiamate aperte per tipo di problema di secondo livello
                Dim SIDOrganizzazione As Guid
                Dim SIDTipoProblema2 As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDTipoProblema2 = NodoSelezionatoLocale.Tag.SIDTipoProblema2

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_di_problema_di_secondo_livello & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Third-level problem-type node. It is a direct equality on SIDTipoProblema3 alone.
            Case TipoNodoAlberoStruttura.TN_TipoProblema3

                'Chiamate aperte per tipo di problema di terzo livello
                Dim SIDOrganizzazione As Guid
                Dim SIDTipoProblema3 As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDTipoProblema3 = NodoSelezionatoLocale.Tag.SIDTipoProblema3

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_di_problema_di_terzo_livello & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Accessory-service node. This is the one branch whose filter needs an extra joined
            ' table, and the one that raises FiltroAlbero.
            Case TipoNodoAlberoStruttura.TN_ServizioAccessorio

                'Chiamate aperte per servizio accessorio
                Dim SIDOrganizzazione As Guid
                Dim SIDServizioAccessorio As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDServizioAccessorio = NodoSelezionatoLocale.Tag.SIDServizioAccessorio

                ' This is the only branch that sets FiltroAlbero to True. Every other node type
                ' passes the False set at the top, so the event handler sees True only for
                ' accessory-service lists.
                FiltroAlbero = True

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' This joins the per-ticket accessory-service rows on organisation, year and
                ' number, three columns in all. A ticket with more than one row for the chosen
                ' service appears once per such row.
                Join1Storico &= " inner join StoricoChiamateServiziAccessori"
                ' The parentheses group three ON conditions: organisation, year and number.
                ' SIDTipoChiamata is not part of this key, unlike the four-column key the lookup
                ' functions receive.
                Join1Storico &= "   on (StoricoChiamate.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione"
                Join1Storico &= "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento"
                Join1Storico &= "   and StoricoChiamate.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)"

                ' The organisation test is on the ticket row. The accessory row is already tied to
                ' that organisation by the join condition above.
                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The service filter is applied to the joined accessory table, not to a column of
                ' the ticket itself. The inner join drops tickets with no accessory-service rows.
                WhereStorico &= "  and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & SIDServizioAccessorio.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The my-groups view is joined to the same StoricoChiamateServiziAccessori table,
                ' so the view must expose AnnoRiferimento and NumeroChiamata to build this
                ' three-column key.
                Join1TGP &= " inner join StoricoChiamateServiziAccessori"
                Join1TGP &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione"
                Join1TGP &= "   and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento"
                Join1TGP &= "   and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & SIDServizioAccessorio.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The my-tickets view is joined to the same accessory table on the same three
                ' columns. The service test below then applies unchanged.
                Join1TM &= " inner join StoricoChiamateServiziAccessori"
                Join1TM &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione"
                Join1TM &= "   and VWListOfTicketsAssignedToMe.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento"
                Join1TM &= "   and VWListOfTicketsAssignedToMe.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The service test names StoricoChiamateServiziAccessori with no view prefix,
                ' because that table is joined to the view under its own name.
                WhereTM &= "  and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & SIDServizioAccessorio.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_servizio_accessorio & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Service-group node. It uses FNTicketObjectGruppoDiServizi on the ticket key.
            Case TipoNodoAlberoStruttura.TN_GruppoServizi

                'Chiamate aperte per gruppo di servizi
                Dim SIDOrganizzazione As Guid
                ' FNTicketObjectGruppoDiServizi derives the service group per ticket. No accessory
                ' or enterprise table is joined for this filter.
                Dim SIDGruppoDiServizi As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDGruppoDiServizi = NodoSelezionatoLocale.Tag.SIDGruppoDiServizi

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectGruppoDiServizi(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDGruppoDiServizi.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectGruppoDiServizi(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDGruppoDiServizi.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectGruppoDiServizi(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDGruppoDiServizi.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_ticket_aperti_per_gruppo_di_servizi_enterprise & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Enterprise-service node. It filters on SIDOggetto just as the hardware node does, so
            ' the two differ only in which Tag member supplies the id.
            Case TipoNodoAlberoStruttura.TN_ServizioEnterprise

                'Chiamate aperte per servizio enterprise
                Dim SIDOrganizzazione As Guid
                Dim SIDServizioEnterprise As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                ' A Tag for this node must carry SIDServizioEnterprise. SIDHardware is not read,
                ' even though the filter column is the same.
                SIDServizioEnterprise = NodoSelezionatoLocale.Tag.SIDServizioEnterprise

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' SIDOggetto is compared with the enterprise-service id. Hardware and enterprise
                ' services share this ticket column.
                WhereStorico &= "  and StoricoChiamate.SIDOggetto = '" & SIDServizioEnterprise.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDOggetto = '" & SIDServizioEnterprise.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDOggetto = '" & SIDServizioEnterprise.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The enterprise-service title differs from the hardware title even though both
                ' filter SIDOggetto.
                Titolo = My.Resources.Elenco_ticket_aperti_per_servizio_enterprise & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' The case, server and database nodes share one global list. No organisation or object
            ' predicate is added, so open tickets of every organisation are returned.
            Case TipoNodoAlberoStruttura.TN_Case, TipoNodoAlberoStruttura.TN_Server, TipoNodoAlberoStruttura.TN_DataBase, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy

                'Chiamate aperte globali
                Join1Storico &= " inner join Organizzazioni"
                ' Five node types share this block: TN_Case, TN_Server, TN_DataBase,
                ' ServerAggiornabile and ServerLegacy. Beyond the four members read at the top,
                ' nothing else on their Tag is used.
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The where clause opens directly with the closing-date test, because there is no
                ' organisation clause to lead it.
                WhereStorico &= " where StoricoChiamate.DataChiusura is null"
                ' Read in table, join, where order, this branch's history fragments give " from
                ' StoricoChiamate inner join Organizzazioni   on StoricoChiamate.SIDOrganizzazione
                ' = Organizzazioni.SIDOrganizzazione where StoricoChiamate.DataChiusura is null
                ' and StoricoChiamate.DataAnnullamento is null".
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The global my-groups where clause holds only the two date tests. The view alone
                ' decides which tickets count as assigned to my groups.
                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The global title takes no node text, unlike every other branch, so the caption
                ' is the resource string alone.
                Titolo = My.Resources.Elenco_chiamate_aperte_globale
                ' The global branch passes the same fifteen arguments as every other branch. Only
                ' the where strings and the caption without node text differ.
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Organisation node. Only open status and the organisation filter the rows, with no
            ' object or classification test.
            Case TipoNodoAlberoStruttura.TN_Organizzazione

                'Chiamate aperte per organizzazione
                Dim SIDOrganizzazione As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' In this branch the organisation test is placed last. Any order works as long as
                ' the line starting with " where" is appended first.
                WhereStorico &= " where StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"
                ' The organisation equality is the only node-specific predicate here.
                WhereStorico &= "  and StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"
                ' Here the organisation test comes after the date tests. The rows returned are the
                ' same as with it first, since every condition is joined with and.
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                ' Caption example: the organisation resource, one space, then the organisation's
                ' name as shown on the node.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_organizzazione & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Macro-organisation node. The lists take in tickets from every organisation that
            ' belongs to the macro group. The node's own SIDOrganizzazione is read, but no where
            ' clause uses it.
            Case TipoNodoAlberoStruttura.TN_MacroOrganizzazione

                'Chiamate aperte per macro organizzazione
                Dim SIDOrganizzazione As Guid
                Dim SIDMacroOrganizzazione As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                ' The macro-organisation id is the only Tag value the three where strings compare.
                SIDMacroOrganizzazione = NodoSelezionatoLocale.Tag.SIDMacroOrganizzazione


                ' For the macro, region, technician and general flag nodes, the joins carry the
                ' scope, and the where clause names only the grouping id.
                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The component table links each organisation to its macro groups. Each ticket
                ' appears once per component row that pairs its organisation with a macro group
                ' surviving the filter.
                Join1Storico &= " inner join QueryRentadorMacroOrganizzazioniComponenti"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione"
                ' This second join reaches the macro group itself. The where clause tests the
                ' macro group's key here rather than the component's copy of it.
                Join1Storico &= " inner join QueryRentadorMacroOrganizzazioni"
                Join1Storico &= "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione"

                ' Only the macro id narrows the rows besides open status. The where clause starts
                ' with it, so the open-status lines that follow must begin with "and".
                WhereStorico &= " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" & SIDMacroOrganizzazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' This is the same two-step macro join for the my-groups view, keyed on the view's
                ' SIDOrganizzazione.
                Join1TGP &= " inner join QueryRentadorMacroOrganizzazioniComponenti"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione"
                Join1TGP &= " inner join QueryRentadorMacroOrganizzazioni"
                Join1TGP &= "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione"

                ' The macro filter sits on QueryRentadorMacroOrganizzazioni, which every query
                ' joins under its own name. The same where text therefore works whatever prefix
                ' the main source uses.
                WhereTGP &= " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" & SIDMacroOrganizzazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' This is the same two-step macro join for the my-tickets view, keyed on the
                ' view's SIDOrganizzazione.
                Join1TM &= " inner join QueryRentadorMacroOrganizzazioniComponenti"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione"
                Join1TM &= " inner join QueryRentadorMacroOrganizzazioni"
                Join1TM &= "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione"

                WhereTM &= " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" & SIDMacroOrganizzazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' Caption example: the macro-organisation resource, one space, then the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_macro_organizzazione & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)


            ' Region node. A region is made of areas. Each ticket's area is computed by
            ' FNTicketObjectPositionArea inside the join condition and matched to the region's
            ' component areas.
            Case TipoNodoAlberoStruttura.TN_Regioni

                'Chiamate aperte per regione
                Dim SIDOrganizzazione As Guid
                Dim SIDRegione As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDRegione = NodoSelezionatoLocale.Tag.SIDRegione


                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' Example: region R lists areas A1 and A2 of organisation O. A ticket of O whose
                ' computed area is A2 joins the A2 component row, reaches R through the next join,
                ' and passes the region test.
                Join1Storico &= " inner join QueryRentadorRegioniComponenti"
                Join1Storico &= "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione"
                ' The scalar function sits in the ON clause, so it runs for the candidate pairs of
                ' ticket and component row. A ticket joins only when its computed area is one of
                ' the component areas of its own organisation.
                Join1Storico &= "   and dbo.FNTicketObjectPositionArea(StoricoChiamate.SIDOrganizzazione,"
                Join1Storico &= "             StoricoChiamate.SIDTipoChiamata,"
                Join1Storico &= "             StoricoChiamate.AnnoRiferimento,"
                ' This is the closing parenthesis of the two-part ON condition. Organisation and
                ' computed area must both match the same component row.
                Join1Storico &= "             StoricoChiamate.NumeroChiamata) = QueryRentadorRegioniComponenti.SIDArea)"
                ' Joining QueryRentadorRegioni lets the where clause filter on the region's own
                ' key. A ticket appears once per component row that matches its organisation and
                ' area.
                Join1Storico &= " inner join QueryRentadorRegioni"
                ' QueryRentadorRegioni is joined after its component rows, so this ON clause can
                ' refer to the component's SIDRegione joined just before.
                Join1Storico &= "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione"

                ' The region id is the only node value in the filter. Organisation scope comes
                ' entirely from the component rows, and SIDOrganizzazione from the Tag is not
                ' used.
                WhereStorico &= " where QueryRentadorRegioni.SIDRegione = '" & SIDRegione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Join1TGP &= " inner join QueryRentadorRegioniComponenti"
                Join1TGP &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione"
                ' The my-groups view feeds the area function with its own four key columns, so it
                ' must expose SIDTipoChiamata, AnnoRiferimento and NumeroChiamata.
                Join1TGP &= "   and dbo.FNTicketObjectPositionArea(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                Join1TGP &= "             VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                Join1TGP &= "             VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                Join1TGP &= "             VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = QueryRentadorRegioniComponenti.SIDArea)"
                Join1TGP &= " inner join QueryRentadorRegioni"
                Join1TGP &= "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione"

                WhereTGP &= " where QueryRentadorRegioni.SIDRegione = '" & SIDRegione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Join1TM &= " inner join QueryRentadorRegioniComponenti"
                Join1TM &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione"
                ' The my-tickets view also feeds the area function with its own key columns. The
                ' comparison target is again the component's SIDArea.
                Join1TM &= "   and dbo.FNTicketObjectPositionArea(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                Join1TM &= "             VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                Join1TM &= "             VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                Join1TM &= "             VWListOfTicketsAssignedToMe.NumeroChiamata) = QueryRentadorRegioniComponenti.SIDArea)"
                Join1TM &= " inner join QueryRentadorRegioni"
                Join1TM &= "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione"

                WhereTM &= " where QueryRentadorRegioni.SIDRegione = '" & SIDRegione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' Caption example: the region resource, one space, then the region name shown on
                ' the node.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_regione & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Technician node. The link runs ticket, then the assigned operator's membership row
            ' in GruppiSupportoOperatori, then QueryRentadorTecniciComponenti, then the
            ' technician. No where clause limits the organisation, so the scope is whatever the
            ' technician's component rows cover.
            Case TipoNodoAlberoStruttura.TN_Tecnico

                'Chiamate aperte per tecnico
                Dim SIDOrganizzazione As Guid
                Dim SIDTecnico As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                ' SIDTecnico is compared with the component table's column, never with a ticket
                ' column. The ticket reaches it only through its assigned operator's membership.
                SIDTecnico = NodoSelezionatoLocale.Tag.SIDTecnico

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' This is an inner join on the assigned operator. Tickets without an assigned
                ' operator, or whose operator has no membership row for the ticket's group, cannot
                ' reach a technician and are dropped.
                Join1Storico &= " inner join GruppiSupportoOperatori"
                ' Example: a ticket of organisation O in group G, assigned to operator P, joins
                ' the membership row (O, G, P). It then joins every component row for (O, G, P),
                ' and each such row carries one SIDTecnico.
                Join1Storico &= "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                Join1Storico &= "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                Join1Storico &= "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                ' The component rows map a membership (organisation, group, operator) to a
                ' technician. A ticket appears once for each component row that matches its
                ' membership. One technician can therefore gather tickets from several
                ' organisations.
                Join1Storico &= " inner join QueryRentadorTecniciComponenti"
                Join1Storico &= "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione"
                Join1Storico &= "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto"
                Join1Storico &= "   and GruppiSupportoOperatori.SIDOperatoreNT = QueryRentadorTecniciComponenti.SIDOperatoreNT)"

                ' The technician id is the only node value used in the filter. SIDOrganizzazione
                ' is read from the Tag above but never appears in these three queries.
                WhereStorico &= " where QueryRentadorTecniciComponenti.SIDTecnico = '" & SIDTecnico.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The join to the my-groups view matches five columns, including both group types.
                ' The view row must agree with the membership on all five or it is excluded.
                Join1TGP &= " inner join GruppiSupportoOperatori"
                Join1TGP &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                Join1TGP &= "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                Join1TGP &= "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                Join1TGP &= "   and VWListOfTicketsAssignedToMyGroups.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                Join1TGP &= "   and VWListOfTicketsAssignedToMyGroups.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                ' The component match for the my-groups view also carries both group types.
                ' QueryRentadorTecniciComponenti must hold those two columns for this query to
                ' run.
                Join1TGP &= " inner join QueryRentadorTecniciComponenti"
                Join1TGP &= "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione"
                Join1TGP &= "   and GruppiSupportoOperatori.SIDTipoGruppoSupporto1 = QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1"
                Join1TGP &= "   and GruppiSupportoOperatori.SIDTipoGruppoSupporto2 = QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2"
                Join1TGP &= "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto"
                Join1TGP &= "   and GruppiSupportoOperatori.SIDOperatoreNT = QueryRentadorTecniciComponenti.SIDOperatoreNT)"

                ' The technician test is the same text in all three where strings. Only the
                ' date-test prefixes change from one source to the next.
                WhereTGP &= " where QueryRentadorTecniciComponenti.SIDTecnico = '" & SIDTecnico.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The my-tickets view uses the same five-column membership match as the my-groups
                ' view just above.
                Join1TM &= " inner join GruppiSupportoOperatori"
                Join1TM &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                Join1TM &= "   and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                Join1TM &= "   and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                Join1TM &= "   and VWListOfTicketsAssignedToMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                Join1TM &= "   and VWListOfTicketsAssignedToMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                ' The component match for the my-tickets view is identical to the one for the
                ' my-groups view. It ends at SIDTecnico in the where clause below.
                Join1TM &= " inner join QueryRentadorTecniciComponenti"
                Join1TM &= "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione"
                Join1TM &= "   and GruppiSupportoOperatori.SIDTipoGruppoSupporto1 = QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1"
                Join1TM &= "   and GruppiSupportoOperatori.SIDTipoGruppoSupporto2 = QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2"
                Join1TM &= "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto"
                Join1TM &= "   and GruppiSupportoOperatori.SIDOperatoreNT = QueryRentadorTecniciComponenti.SIDOperatoreNT)"

                WhereTM &= " where QueryRentadorTecniciComponenti.SIDTecnico = '" & SIDTecnico.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' Caption example: the technician resource, one space, then the technician name
                ' shown on the node.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_tecnico & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)
            ' General flag node. The path runs from the ticket's SIDFlag1, to its TipiFlag1 row in
            ' the same organisation, to the component rows, to the general flag. Tickets whose
            ' SIDFlag1 is null or missing from TipiFlag1 drop out.
            Case TipoNodoAlberoStruttura.TN_FlagGenerale1

                'Chiamate aperte per flag generale
                Dim SIDOrganizzazione As Guid
                Dim SIDQGFlag1 As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDQGFlag1 = NodoSelezionatoLocale.Tag.SIDQGFlag1

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' TipiFlag1 is the first hop of the chain. Its row confirms that the ticket's flag
                ' exists in the ticket's organisation before any component row is consulted.
                Join1Storico &= " inner join TipiFlag1"
                ' TipiFlag1 is matched on organisation and flag together, so a flag id defined in
                ' one organisation cannot pick up another organisation's flag row.
                Join1Storico &= "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione"
                Join1Storico &= "   and StoricoChiamate.SIDFlag1 = TipiFlag1.SIDFlag1)"
                Join1Storico &= " inner join QueryRentadorQGFlag1Componenti"
                ' The component is also matched on the ticket's organisation. A general flag
                ' groups specific per-organisation flags, and a ticket appears once per matching
                ' component.
                Join1Storico &= "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione"
                ' Component rows are matched on the flag as stored in TipiFlag1. By the previous
                ' join, that value equals the ticket's own SIDFlag1.
                Join1Storico &= "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)"
                Join1Storico &= " inner join QueryRentadorQGFlag1"
                ' This last hop reaches the general flag itself, so the where clause can test
                ' QueryRentadorQGFlag1.SIDQGFlag1.
                Join1Storico &= "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1"

                ' The filter is only on the general flag id. The organisation limits come from the
                ' component rows, not from the node's SIDOrganizzazione.
                WhereStorico &= " where QueryRentadorQGFlag1.SIDQGFlag1 = '" & SIDQGFlag1.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The my-groups view must expose SIDFlag1 for this chain. The three joins
                ' otherwise match the history query exactly.
                Join1TGP &= " inner join TipiFlag1"
                Join1TGP &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione"
                Join1TGP &= "   and VWListOfTicketsAssignedToMyGroups.SIDFlag1 = TipiFlag1.SIDFlag1)"
                Join1TGP &= " inner join QueryRentadorQGFlag1Componenti"
                Join1TGP &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione"
                Join1TGP &= "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)"
                Join1TGP &= " inner join QueryRentadorQGFlag1"
                Join1TGP &= "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1"

                WhereTGP &= " where QueryRentadorQGFlag1.SIDQGFlag1 = '" & SIDQGFlag1.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The my-tickets view follows the same flag chain. A ticket absent from TipiFlag1
                ' is missing from all three lists alike.
                Join1TM &= " inner join TipiFlag1"
                Join1TM &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione"
                Join1TM &= "   and VWListOfTicketsAssignedToMe.SIDFlag1 = TipiFlag1.SIDFlag1)"
                Join1TM &= " inner join QueryRentadorQGFlag1Componenti"
                Join1TM &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione"
                Join1TM &= "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)"
                Join1TM &= " inner join QueryRentadorQGFlag1"
                Join1TM &= "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1"

                WhereTM &= " where QueryRentadorQGFlag1.SIDQGFlag1 = '" & SIDQGFlag1.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' All three general-flag branches use this one caption resource. The node text is
                ' what tells them apart.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag_generale & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' General flag 2 uses the same chain as general flag 1, through TipiFlag2 and the
            ' QGFlag2 component tables, keyed on the ticket's SIDFlag2.
            Case TipoNodoAlberoStruttura.TN_FlagGenerale2

                'Chiamate aperte per flag generale
                Dim SIDOrganizzazione As Guid
                Dim SIDQGFlag2 As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDQGFlag2 = NodoSelezionatoLocale.Tag.SIDQGFlag2

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Join1Storico &= " inner join TipiFlag2"
                ' The organisation and the flag are matched together against TipiFlag2. A null
                ' SIDFlag2 on a ticket excludes it.
                Join1Storico &= "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione"
                Join1Storico &= "   and StoricoChiamate.SIDFlag2 = TipiFlag2.SIDFlag2)"
                Join1Storico &= " inner join QueryRentadorQGFlag2Componenti"
                Join1Storico &= "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione"
                Join1Storico &= "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)"
                Join1Storico &= " inner join QueryRentadorQGFlag2"
                Join1Storico &= "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2"

                ' Only the QGFlag2 id filters the rows. Any organisation that is a component of
                ' the general flag contributes tickets.
                WhereStorico &= " where QueryRentadorQGFlag2.SIDQGFlag2 = '" & SIDQGFlag2.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Join1TGP &= " inner join TipiFlag2"
                Join1TGP &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione"
                Join1TGP &= "   and VWListOfTicketsAssignedToMyGroups.SIDFlag2 = TipiFlag2.SIDFlag2)"
                Join1TGP &= " inner join QueryRentadorQGFlag2Componenti"
                Join1TGP &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione"
                Join1TGP &= "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)"
                Join1TGP &= " inner join QueryRentadorQGFlag2"
                Join1TGP &= "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2"

                WhereTGP &= " where QueryRentadorQGFlag2.SIDQGFlag2 = '" & SIDQGFlag2.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Join1TM &= " inner join TipiFlag2"
                Join1TM &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione"
                Join1TM &= "   and VWListOfTicketsAssignedToMe.SIDFlag2 = TipiFlag2.SIDFlag2)"
                Join1TM &= " inner join QueryRentadorQGFlag2Componenti"
                Join1TM &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione"
                Join1TM &= "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)"
                Join1TM &= " inner join QueryRentadorQGFlag2"
                Join1TM &= "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2"

                WhereTM &= " where QueryRentadorQGFlag2.SIDQGFlag2 = '" & SIDQGFlag2.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag_generale & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' General flag 3 uses the same chain again, through TipiFlag3 and the QGFlag3
            ' component tables, keyed on the ticket's SIDFlag3.
            Case TipoNodoAlberoStruttura.TN_FlagGenerale3

                'Chiamate aperte per flag generale
                Dim SIDOrganizzazione As Guid
                Dim SIDQGFlag3 As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDQGFlag3 = NodoSelezionatoLocale.Tag.SIDQGFlag3

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Join1Storico &= " inner join TipiFlag3"
                ' The organisation and the flag are matched together against TipiFlag3, so ids are
                ' never compared across organisations.
                Join1Storico &= "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione"
                Join1Storico &= "   and StoricoChiamate.SIDFlag3 = TipiFlag3.SIDFlag3)"
                Join1Storico &= " inner join QueryRentadorQGFlag3Componenti"
                Join1Storico &= "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione"
                Join1Storico &= "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)"
                Join1Storico &= " inner join QueryRentadorQGFlag3"
                Join1Storico &= "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3"

                ' Only the QGFlag3 id filters the rows, and scope comes from the component rows.
                WhereStorico &= " where QueryRentadorQGFlag3.SIDQGFlag3 = '" & SIDQGFlag3.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Join1TGP &= " inner join TipiFlag3"
                Join1TGP &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione"
                Join1TGP &= "   and VWListOfTicketsAssignedToMyGroups.SIDFlag3 = TipiFlag3.SIDFlag3)"
                Join1TGP &= " inner join QueryRentadorQGFlag3Componenti"
                Join1TGP &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione"
                Join1TGP &= "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)"
                Join1TGP &= " inner join QueryRentadorQGFlag3"
                Join1TGP &= "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3"

                WhereTGP &= " where QueryRentadorQGFlag3.SIDQGFlag3 = '" & SIDQGFlag3.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Join1TM &= " inner join TipiFlag3"
                Join1TM &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione"
                Join1TM &= "   and VWListOfTicketsAssignedToMe.SIDFlag3 = TipiFlag3.SIDFlag3)"
                Join1TM &= " inner join QueryRentadorQGFlag3Componenti"
                Join1TM &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione"
                Join1TM &= "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)"
                Join1TM &= " inner join QueryRentadorQGFlag3"
                Join1TM &= "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3"

                WhereTM &= " where QueryRentadorQGFlag3.SIDQGFlag3 = '" & SIDQGFlag3.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag_generale & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Supplier node. Only the support-supplier column filters the rows, within the node's
            ' organisation.
            Case TipoNodoAlberoStruttura.TN_Fornitore

                'Chiamate aperte per fornitore
                Dim SIDOrganizzazione As Guid
                Dim SIDFornitore As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDFornitore = NodoSelezionatoLocale.Tag.SIDFornitore


                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' SIDFornitore is compared with SIDFornitoreSupporto, the column named for the
                ' supplier giving support on the ticket.
                WhereStorico &= "  and StoricoChiamate.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The views must expose SIDFornitoreSupporto under the same name as the history
                ' table.
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' Caption example: the supplier resource, one space, then the supplier name shown
                ' on the node.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_fornitore & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Contract node. The supplier and the contract are both required, so a contract id is
            ' matched only under the supplier that the Tag gives with it.
            Case TipoNodoAlberoStruttura.TN_Contratto

                'Chiamate aperte per contratto
                Dim SIDOrganizzazione As Guid
                Dim SIDFornitore As Guid
                Dim SIDContratto As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDFornitore = NodoSelezionatoLocale.Tag.SIDFornitore
                ' A contract Tag must carry SIDFornitore as well as SIDContratto. A missing member
                ' stops the branch at its read, before any filter text exists.
                SIDContratto = NodoSelezionatoLocale.Tag.SIDContratto


                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                ' The contract equality is added on top of the supplier equality. Both Tag members
                ' must be set on contract nodes.
                WhereStorico &= "  and StoricoChiamate.SIDContratto = '" & SIDContratto.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDContratto = '" & SIDContratto.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDContratto = '" & SIDContratto.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_contratto & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Coverage-type node. The organisation, supplier, contract and coverage all have to
            ' match, so the Tag must carry all four identifiers.
            Case TipoNodoAlberoStruttura.TN_TipoCopertura

                'Chiamate aperte per tipo di copertura
                Dim SIDOrganizzazione As Guid
                Dim SIDFornitore As Guid
                Dim SIDContratto As Guid
                Dim SIDCopertura As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDFornitore = NodoSelezionatoLocale.Tag.SIDFornitore
                SIDContratto = NodoSelezionatoLocale.Tag.SIDContratto
                ' All four ids are read before any text is built. A Tag missing any one of them
                ' raises before the filters exist, and no event is sent.
                SIDCopertura = NodoSelezionatoLocale.Tag.SIDCopertura

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.SIDContratto = '" & SIDContratto.ToString & "'"
                ' The coverage test is the fourth cumulative equality. Dropping the supplier or
                ' contract lines would widen the list to the same coverage id under other
                ' contracts.
                WhereStorico &= "  and StoricoChiamate.SIDCopertura = '" & SIDCopertura.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDContratto = '" & SIDContratto.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDCopertura = '" & SIDCopertura.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDContratto = '" & SIDContratto.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDCopertura = '" & SIDCopertura.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_copertura & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Priority node. The organisation, supplier, contract and priority all have to match,
            ' following the same cumulative pattern as coverage.
            Case TipoNodoAlberoStruttura.TN_Priorita

                'Chiamate aperte per tipo di priorità
                Dim SIDOrganizzazione As Guid
                Dim SIDFornitore As Guid
                Dim SIDContratto As Guid
                Dim SIDPriorità As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDFornitore = NodoSelezionatoLocale.Tag.SIDFornitore
                SIDContratto = NodoSelezionatoLocale.Tag.SIDContratto
                ' The Tag member name also carries the accented character. It is resolved at run
                ' time, so a spelling mismatch fails only when this branch runs.
                SIDPriorità = NodoSelezionatoLocale.Tag.SIDPriorità

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The contract, coverage and priority branches share the organisation, supplier
                ' and contract prefix. Only the last equality differs.
                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.SIDContratto = '" & SIDContratto.ToString & "'"
                ' The column name contains an accented character, and it must match the database
                ' identifier exactly in all three queries.
                WhereStorico &= "  and StoricoChiamate.SIDPriorità = '" & SIDPriorità.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDContratto = '" & SIDContratto.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDPriorità = '" & SIDPriorità.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDContratto = '" & SIDContratto.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDPriorità = '" & SIDPriorità.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The resource name also carries the accented character. My.Resources members are
                ' strongly typed, so a misspelling here fails the build rather than the run.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_priorità & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)


            ' Hardware-type node. It uses FNTicketObjectTipoHardware, so tickets on any hardware
            ' of that type qualify.
            Case TipoNodoAlberoStruttura.TN_TipoHardware

                'Chiamate aperte per tipo hardware
                Dim SIDOrganizzazione As Guid
                ' FNTicketObjectTipoHardware derives the hardware type per ticket. The ticket's
                ' own SIDOggetto is not compared in this branch.
                Dim SIDTipoHardware As Guid


                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDTipoHardware = NodoSelezionatoLocale.Tag.SIDTipoHardware

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectTipoHardware(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDTipoHardware.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectTipoHardware(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDTipoHardware.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectTipoHardware(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDTipoHardware.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_hardware & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)


            ' Hardware-manufacturer node. It uses FNTicketObjectProduttoreHardware on the ticket
            ' key.
            Case TipoNodoAlberoStruttura.TN_ProduttoreHardware

                'Chiamate aperte per produttore hardware
                Dim SIDOrganizzazione As Guid
                ' The manufacturer is derived per ticket by FNTicketObjectProduttoreHardware. Type
                ' and model each have their own function in the neighbouring branches.
                Dim SIDProduttoreHardware As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDProduttoreHardware = NodoSelezionatoLocale.Tag.SIDProduttoreHardware

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectProduttoreHardware(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDProduttoreHardware.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectProduttoreHardware(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDProduttoreHardware.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectProduttoreHardware(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDProduttoreHardware.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_produttore_hardware & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Hardware-model node. It uses FNTicketObjectModelloHardware on the ticket key.
            Case TipoNodoAlberoStruttura.TN_ModelloHardware

                'Chiamate aperte per modello hardware
                Dim SIDOrganizzazione As Guid
                Dim SIDModelloHardware As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                ' A model node's Tag must carry SIDModelloHardware. Its type and manufacturer
                ' members are not read here.
                SIDModelloHardware = NodoSelezionatoLocale.Tag.SIDModelloHardware

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectModelloHardware(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDModelloHardware.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectModelloHardware(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDModelloHardware.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectModelloHardware(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDModelloHardware.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_modello_hardware & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)


            ' First-level cost-centre node. It uses FNTicketObjectCentroCosto.
            Case TipoNodoAlberoStruttura.TN_CentroCosto

                'Chiamate aperte per centro di costo
                Dim SIDOrganizzazione As Guid
                ' Each of the three cost-centre levels has its own lookup function and Tag member.
                ' This first level reads SIDCentroCosto.
                Dim SIDCentroCosto As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDCentroCosto = NodoSelezionatoLocale.Tag.SIDCentroCosto

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectCentroCosto(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDCentroCosto.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectCentroCosto(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDCentroCosto.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectCentroCosto(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDCentroCosto.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_centro_di_costo_di_primo_livello & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Second-level cost-centre node. It uses FNTicketObjectCentroSubCosto.
            Case TipoNodoAlberoStruttura.TN_CentroSubCosto

                'Chiamate aperte per centro di costo di secondo livello
                Dim SIDOrganizzazione As Guid
                ' Only the second-level cost-centre id is compared. The first level is not tested
                ' alongside it.
                Dim SIDCentroSubCosto As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDCentroSubCosto = NodoSelezionatoLocale.Tag.SIDCentroSubCosto

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectCentroSubCosto(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDCentroSubCosto.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectCentroSubCosto(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDCentroSubCosto.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectCentroSubCosto(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDCentroSubCosto.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_centro_di_costo_di_secondo_livello & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)


            ' Third-level cost-centre node. It uses FNTicketObjectCentroSubSubCosto.
            Case TipoNodoAlberoStruttura.TN_CentroSubSubCosto

                'Chiamate aperte per centro di costo di terzo livello
                Dim SIDOrganizzazione As Guid
                ' Only the organisation and the third-level cost-centre id are compared. The two
                ' upper levels are not read.
                Dim SIDCentroSubSubCosto As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDCentroSubSubCosto = NodoSelezionatoLocale.Tag.SIDCentroSubSubCosto

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectCentroSubSubCosto(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDCentroSubSubCosto.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectCentroSubSubCosto(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDCentroSubSubCosto.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectCentroSubSubCosto(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDCentroSubSubCosto.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_centro_di_costo_di_terzo_livello & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Ticket-type node. It compares SIDTipoChiamata directly, the same column the lookup
            ' functions elsewhere receive as the second part of the ticket key.
            Case TipoNodoAlberoStruttura.TN_TipoTicket

                'Chiamate aperte per tipo di ticket
                Dim SIDOrganizzazione As Guid
                Dim SIDTipoChiamata As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                ' The test is a plain equality on the ticket's type column, so tickets of other
                ' types in the same organisation are left out.
                SIDTipoChiamata = NodoSelezionatoLocale.Tag.SIDTipoChiamata

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_ticket_aperti_per_tipo_di_ticket & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' First-level support-group-type node. It is a direct column equality on
            ' SIDTipoGruppoSupporto1.
            Case TipoNodoAlberoStruttura.TN_TipoGruppoSupporto1, TipoNodoAlberoStruttura.TipoGruppoSupporto1

                'Chiamate aperte per tipo di gruppo di supporto di primo livello
                Dim SIDOrganizzazione As Guid
                ' Two enum members lead here, TN_TipoGruppoSupporto1 and TipoGruppoSupporto1. Both
                ' build the same filter and need the same two Tag members.
                Dim SIDTipoGruppoSupporto1 As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDTipoGruppoSupporto1 = NodoSelezionatoLocale.Tag.SIDTipoGruppoSupporto1

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_di_gruppo_di_supporto_di_primo_livello & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Second-level support-group-type node. It is a direct column equality on
            ' SIDTipoGruppoSupporto2.
            Case TipoNodoAlberoStruttura.TN_TipoGruppoSupporto2

                'Chiamate aperte per tipo di gruppo di supporto di secondo livello
                Dim SIDOrganizzazione As Guid
                ' Only the second-level group type is tested. The first-level type is neither read
                ' from the Tag nor compared.
                Dim SIDTipoGruppoSupporto2 As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDTipoGruppoSupporto2 = NodoSelezionatoLocale.Tag.SIDTipoGruppoSupporto2

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Support-group node. It is a direct equality on SIDGruppoSupporto, with no membership
            ' join, so the assigned operator does not matter.
            Case TipoNodoAlberoStruttura.TN_GruppoSupporto

                'Chiamate aperte per gruppo di supporto
                Dim SIDOrganizzazione As Guid
                ' Only the group id is compared. The ticket's two group-type columns are not
                ' consulted.
                Dim SIDGruppoSupporto As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDGruppoSupporto = NodoSelezionatoLocale.Tag.SIDGruppoSupporto

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_gruppo_supporto & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)


            ' Operator node. It reads the organisation, both group types, the group and an
            ' operator string from the Tag. It then asks whether to limit the list to that group
            ' or to span all the operator's groups.
            Case TipoNodoAlberoStruttura.TN_OperatoreNT

                'Chiamate aperte per operatore
                Dim SIDOrganizzazione As Guid
                ' The group and both group types are read for every operator node. They reach the
                ' filters only when the per-group answer is chosen.
                Dim SIDTipoGruppoSupporto1 As Guid
                Dim SIDTipoGruppoSupporto2 As Guid
                Dim SIDGruppoSupporto As Guid
                ' This is declared as String rather than Guid because the value is concatenated
                ' raw into the SQL, not formatted through Guid.ToString like every other
                ' identifier in this method.
                Dim StringaSIDOrganizzazione As String

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDTipoGruppoSupporto1 = NodoSelezionatoLocale.Tag.SIDTipoGruppoSupporto1
                SIDTipoGruppoSupporto2 = NodoSelezionatoLocale.Tag.SIDTipoGruppoSupporto2
                SIDGruppoSupporto = NodoSelezionatoLocale.Tag.SIDGruppoSupporto
                ' This variable receives the node's StringaSIDOperatoreNT member. It is used only
                ' in the three GruppiSupportoOperatori.SIDOperatoreNT comparisons below, and it is
                ' always appended as-is rather than through Guid.ToString.
                StringaSIDOrganizzazione = NodoSelezionatoLocale.Tag.StringaSIDOperatoreNT

                ' The selection form is created only in this branch. No other node type shows a
                ' dialog before its event is raised.
                Dim FormSelezione As New FormDialogSelezioneGenerico
                ' Holds the dialog's answer. The branch compares it with BUTTON_NESSUNO to cancel,
                ' and with BUTTON_1 to add the group filter.
                Dim RispostaSelezione As DialogSelezioneGenericoBottoni

                ' The choice is asked before any join or where text is built. Cancelling therefore
                ' leaves every fragment at its starting value, and nothing half-built can reach
                ' the event.
                RispostaSelezione = FormSelezione.ShowDialogConDati(My.Resources.Selezionare_il_tipo_di_elenco_desiderato, My.Resources.Vuoi_visualizzare_l_elenco_dei_ticket_per_gruppo_oppure_per_tutti_i_gruppi, My.Resources.Per_gruppo, My.Resources.Per_tutti_i_gruppi)
                ' The form is disposed as soon as the modal call returns. The answer is already in
                ' RispostaSelezione, so nothing else is read from the form.
                FormSelezione.Dispose()

                ' DoEvents lets the window messages that are still pending after the modal dialog
                ' closes run first. Repaints are one example. This happens before the control
                ' spends time composing the three queries.
                Application.DoEvents()
                ' BUTTON_NULL means the dialog was closed without a choice. Returning here raises
                ' no event, so no list opens. Every other answer goes on to build the operator
                ' queries.
                If RispostaSelezione = DialogSelezioneGenericoBottoni.BUTTON_NESSUNO Then

                    ' This is the only early exit in the method. Every other branch that matches a
                    ' node type always raises the event exactly once.
                    Exit Sub
                End If

                ' This inner join needs SIDOperatoreAssegnato to equal a membership row's
                ' SIDOperatoreNT. A ticket with no assigned operator holds a null there, never
                ' matches, and so is left out of all three lists.
                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The membership match covers organisation, both group types, the group and the
                ' operator. The operator must therefore be a member of the exact group the ticket
                ' sits in, not merely of the same organisation.
                Join1Storico &= " inner join GruppiSupportoOperatori"
                Join1Storico &= "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                Join1Storico &= "   and StoricoChiamate.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                Join1Storico &= "   and StoricoChiamate.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                Join1Storico &= "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                Join1Storico &= "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"

                ' Example: operator P belongs to groups G1 and G2 of organisation O. The
                ' all-groups answer lists P's open tickets in both G1 and G2, while the per-group
                ' answer keeps only those in the node's group.
                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Only BUTTON_1 adds the type-1, type-2 and group equalities. Any other non-null
                ' answer keeps just the organisation and the operator, which lists the operator's
                ' open tickets across every group they belong to. These lines sit after the where
                ' line, so each must begin with "and".
                If RispostaSelezione = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                    ' These equalities test the ticket's own group columns against the Tag's
                    ' values. They narrow the membership join's result to the one group the node
                    ' represents.
                    WhereStorico &= "   and StoricoChiamate.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    WhereStorico &= "   and StoricoChiamate.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                    WhereStorico &= "   and StoricoChiamate.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                End If
                ' StringaSIDOrganizzazione is appended with no surrounding quotes, so the value it
                ' took from the node's StringaSIDOperatoreNT member must already be a complete SQL
                ' operand. A bare hyphenated GUID placed here would not parse as a comparison
                ' value.
                WhereStorico &= "  and GruppiSupportoOperatori.SIDOperatoreNT = " & StringaSIDOrganizzazione
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The join to the my-groups view repeats the five-column membership match. The
                ' view must expose SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2,
                ' SIDGruppoSupporto and SIDOperatoreAssegnato under those names.
                Join1TGP &= " inner join GruppiSupportoOperatori"
                Join1TGP &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                Join1TGP &= "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                Join1TGP &= "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                Join1TGP &= "   and VWListOfTicketsAssignedToMyGroups.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                Join1TGP &= "   and VWListOfTicketsAssignedToMyGroups.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' This is the same choice for the my-groups view. The optional group block has to
                ' stay between the where line and the operator test, because each optional line
                ' begins with "and".
                If RispostaSelezione = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                    WhereTGP &= "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    WhereTGP &= "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                    WhereTGP &= "   and VWListOfTicketsAssignedToMyGroups.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                End If
                ' This is the same unquoted append as in the history filter. Whatever text the
                ' node carries in StringaSIDOperatoreNT lands verbatim after the equals sign in
                ' all three queries, so its format decides whether the statement parses.
                WhereTGP &= "  and GruppiSupportoOperatori.SIDOperatoreNT = " & StringaSIDOrganizzazione
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The join to the my-tickets view repeats the five-column membership match. The
                ' same column names are needed on VWListOfTicketsAssignedToMe.
                Join1TM &= " inner join GruppiSupportoOperatori"
                Join1TM &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                Join1TM &= "   and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                Join1TM &= "   and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                Join1TM &= "   and VWListOfTicketsAssignedToMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                Join1TM &= "   and VWListOfTicketsAssignedToMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' This is the same choice for the my-tickets view. If only some of the three
                ' queries honour the per-group answer, the lists shown together would disagree.
                If RispostaSelezione = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                    WhereTM &= "   and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    WhereTM &= "   and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                    WhereTM &= "   and VWListOfTicketsAssignedToMe.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                End If
                ' This is the third copy of the unquoted operator operand. It sits after the
                ' optional group block and is always appended, whichever button was chosen.
                WhereTM &= "  and GruppiSupportoOperatori.SIDOperatoreNT = " & StringaSIDOrganizzazione
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The same operator title is used for both answers. The list caption does not show
                ' whether the group filter was applied.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_operatore & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)


            ' Hardware flag 1 node. It uses FNTicketObjectFlag1Hardware, a flag carried by the
            ' ticket's hardware rather than by the ticket.
            Case TipoNodoAlberoStruttura.TN_FlagHardware1

                'Chiamate aperte per flag hardware
                Dim SIDOrganizzazione As Guid
                ' The hardware flag is derived by FNTicketObjectFlag1Hardware from the ticket key.
                ' The ticket's own SIDFlag1 column plays no part.
                Dim SIDFlag1Hardware As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDFlag1Hardware = NodoSelezionatoLocale.Tag.SIDFlag1Hardware

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectFlag1Hardware(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDFlag1Hardware.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectFlag1Hardware(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDFlag1Hardware.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectFlag1Hardware(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDFlag1Hardware.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' All hardware, workstation and enterprise flag nodes share the plain flag title,
                ' so only the node text distinguishes them.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)


            ' Hardware flag 2 node. It uses FNTicketObjectFlag2Hardware on the ticket key.
            Case TipoNodoAlberoStruttura.TN_FlagHardware2

                'Chiamate aperte per flag hardware
                Dim SIDOrganizzazione As Guid
                ' Same shape as hardware flag 1, with the second hardware-flag function and the
                ' SIDFlag2Hardware Tag member.
                Dim SIDFlag2Hardware As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDFlag2Hardware = NodoSelezionatoLocale.Tag.SIDFlag2Hardware

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectFlag2Hardware(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDFlag2Hardware.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectFlag2Hardware(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDFlag2Hardware.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectFlag2Hardware(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDFlag2Hardware.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)


            ' Hardware flag 3 node. It uses FNTicketObjectFlag3Hardware on the ticket key.
            Case TipoNodoAlberoStruttura.TN_FlagHardware3

                'Chiamate aperte per flag hardware
                Dim SIDOrganizzazione As Guid
                ' Same shape again, using FNTicketObjectFlag3Hardware and the SIDFlag3Hardware Tag
                ' member.
                Dim SIDFlag3Hardware As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDFlag3Hardware = NodoSelezionatoLocale.Tag.SIDFlag3Hardware

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectFlag3Hardware(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDFlag3Hardware.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectFlag3Hardware(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDFlag3Hardware.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectFlag3Hardware(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDFlag3Hardware.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Workstation flag 1 node. It uses FNTicketObjectFlag1Postazione on the ticket key.
            Case TipoNodoAlberoStruttura.TN_FlagPostazione1

                'Chiamate aperte per flag postazione
                Dim SIDOrganizzazione As Guid
                ' No workstation id narrows this filter. Any ticket of the organisation whose
                ' derived workstation flag equals the Tag's value contributes.
                Dim SIDFlag1Postazione As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDFlag1Postazione = NodoSelezionatoLocale.Tag.SIDFlag1Postazione

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectFlag1Postazione(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDFlag1Postazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectFlag1Postazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDFlag1Postazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectFlag1Postazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDFlag1Postazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)


            ' Workstation flag 2 node. It uses FNTicketObjectFlag2Postazione on the ticket key.
            Case TipoNodoAlberoStruttura.TN_FlagPostazione2

                'Chiamate aperte per flag postazione
                Dim SIDOrganizzazione As Guid
                ' This is the second workstation-flag level, with its own function and its own Tag
                ' member, SIDFlag2Postazione.
                Dim SIDFlag2Postazione As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDFlag2Postazione = NodoSelezionatoLocale.Tag.SIDFlag2Postazione

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectFlag2Postazione(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDFlag2Postazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectFlag2Postazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDFlag2Postazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectFlag2Postazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDFlag2Postazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)


            ' Workstation flag 3 node. It uses FNTicketObjectFlag3Postazione on the ticket key.
            Case TipoNodoAlberoStruttura.TN_FlagPostazione3

                'Chiamate aperte per flag postazione
                Dim SIDOrganizzazione As Guid
                ' This is the third workstation-flag level, with its own function and its own Tag
                ' member, SIDFlag3Postazione.
                Dim SIDFlag3Postazione As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDFlag3Postazione = NodoSelezionatoLocale.Tag.SIDFlag3Postazione

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectFlag3Postazione(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDFlag3Postazione.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectFlag3Postazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDFlag3Postazione.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectFlag3Postazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDFlag3Postazione.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Enterprise-service flag 1 node. It uses FNTicketObjectFlag1ServizioEnterprise with
            ' the Tag's SIDFlag1ServizioEnterprise.
            Case TipoNodoAlberoStruttura.TN_SistemaEnterpriseFlag1

                'Chiamate aperte per flag servizio enterprise
                Dim SIDOrganizzazione As Guid
                ' The flag comes from FNTicketObjectFlag1ServizioEnterprise, not from SIDOggetto.
                ' Tickets on any enterprise service whose derived flag matches are listed.
                Dim SIDFlag1ServizioEnterprise As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDFlag1ServizioEnterprise = NodoSelezionatoLocale.Tag.SIDFlag1ServizioEnterprise

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectFlag1ServizioEnterprise(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDFlag1ServizioEnterprise.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectFlag1ServizioEnterprise(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDFlag1ServizioEnterprise.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectFlag1ServizioEnterprise(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDFlag1ServizioEnterprise.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Enterprise-service flag 2 node. It uses FNTicketObjectFlag2ServizioEnterprise on the
            ' ticket key.
            Case TipoNodoAlberoStruttura.TN_SistemaEnterpriseFlag2

                'Chiamate aperte per flag servizio enterprise
                Dim SIDOrganizzazione As Guid
                ' This is the second enterprise-service flag level, with its own function and its
                ' own Tag member.
                Dim SIDFlag2ServizioEnterprise As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDFlag2ServizioEnterprise = NodoSelezionatoLocale.Tag.SIDFlag2ServizioEnterprise

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectFlag2ServizioEnterprise(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDFlag2ServizioEnterprise.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectFlag2ServizioEnterprise(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDFlag2ServizioEnterprise.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectFlag2ServizioEnterprise(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDFlag2ServizioEnterprise.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & NodoSelezionatoLocale.Text
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)

            ' Enterprise-service flag 3 node. It uses FNTicketObjectFlag3ServizioEnterprise on the
            ' ticket key.
            Case TipoNodoAlberoStruttura.TN_SistemaEnterpriseFlag3

                'Chiamate aperte per flag servizio enterprise
                Dim SIDOrganizzazione As Guid
                ' This is the third enterprise-service flag level, with its own function and its
                ' own Tag member.
                Dim SIDFlag3ServizioEnterprise As Guid

                SIDOrganizzazione = NodoSelezionatoLocale.Tag.SIDOrganizzazione
                SIDFlag3ServizioEnterprise = NodoSelezionatoLocale.Tag.SIDFlag3ServizioEnterprise

                Join1Storico &= " inner join Organizzazioni"
                Join1Storico &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereStorico &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereStorico &= "  and dbo.FNTicketObjectFlag3ServizioEnterprise(StoricoChiamate.SIDOrganizzazione,"
                WhereStorico &= "            StoricoChiamate.SIDTipoChiamata,"
                WhereStorico &= "            StoricoChiamate.AnnoRiferimento,"
                WhereStorico &= "            StoricoChiamate.NumeroChiamata) = '" & SIDFlag3ServizioEnterprise.ToString & "'"
                WhereStorico &= "  and StoricoChiamate.DataChiusura is null"
                WhereStorico &= "  and StoricoChiamate.DataAnnullamento is null"

                Join1TGP &= " inner join Organizzazioni"
                Join1TGP &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTGP &= " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTGP &= "  and dbo.FNTicketObjectFlag3ServizioEnterprise(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                WhereTGP &= "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDFlag3ServizioEnterprise.ToString & "'"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereTGP &= "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                Join1TM &= " inner join Organizzazioni"
                Join1TM &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereTM &= " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereTM &= "  and dbo.FNTicketObjectFlag3ServizioEnterprise(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                WhereTM &= "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDFlag3ServizioEnterprise.ToString & "'"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereTM &= "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & NodoSelezionatoLocale.Text
                ' This is the last branch. Control leaves the Sub right after the event's handlers
                ' return.
                RaiseEvent RichiestaQueryChiamateAperte351(NomeServerLocale, NomeDataBaseLocale, _
                                                           Me.ConnectionTimeOut_internal, versioneDB, FiltroAlbero, _
                                                           TabellaStorico, Join1Storico, WhereStorico, _
                                                           TabellaTGP, Join1TGP, WhereTGP, _
                                                           TabellaTM, Join1TM, WhereTM, Titolo)



        End Select


    End Sub

#End Region

End Class

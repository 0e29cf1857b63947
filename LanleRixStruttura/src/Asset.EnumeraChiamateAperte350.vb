' Turns the tree node selected in Albero into SQL text for three lists of open tickets and hands
' that text on through the RichiestaQueryChiamateAperte350 event; nothing is queried here.
' Connection data and the ids to filter on are read from the node's Tag, and TipoNodo picks one
' Select Case branch. Each branch rewrites all six join and where strings from scratch, builds a
' title from a resource and Nodo.Text, and raises the event once with fifteen arguments. The three
' from texts are fixed before the Select. Only the Operatore branch asks the user first and can
' return without raising the event.
Imports LanleRix.ModuliComuni.FunzioniRentador
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.stpRentadorSelect

Imports LanleRix.Struttura.Albero

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' All input comes from Albero.SelectedNode, its Tag and ConnectionTimeOut_internal, and the
    ''' only output is the event. A caller gets no return value and cannot tell from the call
    ''' whether a query was requested.
    ''' </summary>
    Public Sub EnumeraChiamateAperte350()

        ' Read from the Tag and passed on untouched as the first event argument. No branch uses it
        ' to shape the SQL.
        Dim NomeServer As String
        ' Passed on untouched as the second event argument, right after NomeServer.
        Dim NomeDataBase As String
        ' Passed as the fourth event argument, after the connection timeout. The Tag read is
        ' late-bound, so a value of another type is converted at run time and throws
        ' InvalidCastException if it cannot become a System.Version.
        Dim VersioneDataBase As System.Version

        ' This initial Nothing is never read. The Tag value overwrites it before the Select Case
        ' compares it.
        Dim TipoNodo As TipoNodoAlberoStruttura = Nothing

        ' Nodo is declared as TreeNode, so the compiler checks Nodo.Text, which most titles use.
        ' Only members reached through Nodo.Tag are resolved at run time.
        Dim Nodo As New TreeNode
        ' Given a value in each branch just before its RaiseEvent. When no branch matches, it
        ' stays unassigned, but nothing reads it.
        Dim Titolo As String
        ' Enterprise stays False for every node type except Servizio_accessorio, which sets it
        ' before building its joins. It is a local, so a True value from one call never
        ' carries into the next.
        Dim Enterprise As Boolean = False
        ' Sixth event argument. Its empty start value has no effect, because it is replaced by a
        ' fixed from text before the Select runs.
        Dim ColonneBaseSoloInvio As String = ""
        ' Thirteenth event argument. Each branch reassigns it with a plain = before appending
        ' anything, so the empty start value never reaches the handler.
        Dim JoinSoloInvio As String = ""
        ' Fourteenth event argument: the where text that goes with JoinSoloInvio and is passed
        ' last before the title.
        Dim WhereSoloInvio As String = ""
        ' Ninth event argument. It is replaced by a fixed from text before the Select.
        Dim ColonneBaseGruppiDiLavoro As String = ""
        ' Tenth event argument, placed in the call between ColonneBaseGruppiDiLavoro and
        ' WhereGruppiDiLavoro.
        Dim JoinGruppiDiLavoro As String = ""
        ' Eleventh event argument. Its column prefixes name the same view as the ninth argument.
        Dim WhereGruppiDiLavoro As String = ""
        ' Twelfth event argument. In the call it is followed by JoinSoloInvio and WhereSoloInvio.
        Dim ColonneBaseMieChiamate As String = ""
        ' Seventh event argument, right after ColonneBaseSoloInvio. Every branch writes it with
        ' StoricoChiamate column prefixes.
        Dim JoinMieChiamate As String = ""
        ' Eighth event argument. It closes the first of the three from, join and where groups.
        Dim WhereMieChiamate As String = ""

        ' When no node is selected, Albero.SelectedNode is Nothing and the Tag read on the
        ' next line throws a NullReferenceException before any SQL is built. The TreeNode
        ' created by New in the declaration above is replaced here.
        Nodo = Albero.SelectedNode

        ' Tag is typed Object, so TipoNodo and every other member read from it below is bound
        ' at run time. If the object in the Tag lacks a member that the chosen branch reads,
        ' the read throws MissingMemberException at that line; the compiler does not catch it.
        TipoNodo = Nodo.Tag.TipoNodo
        ' Assigned to a String, so a Tag value of another type is converted under the usual
        ' late-binding rules. A Tag member that is Nothing leaves NomeServer as Nothing.
        NomeServer = Nodo.Tag.NomeServer
        ' Same late-bound read, for the database name.
        NomeDataBase = Nodo.Tag.NomeDataBase
        ' VersioneDataBase, like NomeServer and NomeDataBase, is only forwarded to the event.
        ' Nothing in this method branches on it.
        VersioneDataBase = Nodo.Tag.VersioneDataBase

        ' This from text is passed first, together with JoinMieChiamate and WhereMieChiamate,
        ' and all three name StoricoChiamate. The three ColonneBase values are set once before
        ' the Select and are the same for every node type; only the join and where parts vary.
        ' Each one starts with a space so it can follow whatever comes before it without
        ' running into the previous word.
        ColonneBaseSoloInvio = " from StoricoChiamate"

        ' This one is consistent: the group-list from, join and where texts all name
        ' VWListOfTicketsAssignedToMyGroups and are passed together in the middle group.
        ColonneBaseGruppiDiLavoro = " from VWListOfTicketsAssignedToMyGroups"

        ' Whatever its name suggests, this from text names the view that JoinSoloInvio and
        ' WhereSoloInvio reference, and it is passed with them as the last group of the event.
        ColonneBaseMieChiamate = " from VWListOfTicketsAssignedToMe"

        ' Only the node types listed here produce a query. There is no Case Else, so selecting
        ' any other kind of node ends the method quietly, with no event and no message. Every
        ' branch raises the event itself, so adding a node type means adding a whole branch,
        ' including its RaiseEvent.
        Select Case TipoNodo

            ' Server, DataBase and Aziende nodes all produce the unrestricted list. The only
            ' filter is the open-state pair, so open tickets from every organization are
            ' included. The inner join to Organizzazioni still drops any ticket whose
            ' SIDOrganizzazione has no row in that table.
            Case TipoNodoAlberoStruttura.Server, TipoNodoAlberoStruttura.DataBase, TipoNodoAlberoStruttura.Aziende, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy

                ' Every join string starts with the Organizzazioni join, and each branch opens
                ' it with a plain assignment. The value is rebuilt from scratch, so any
                ' further line must use & or it throws away what came before. The pieces are
                ' concatenated with no separator, which is why each one begins with spaces.
                JoinMieChiamate = " inner join Organizzazioni"
                ' The on clause starts with three spaces, so the two pieces join as " inner join
                ' Organizzazioni   on StoricoChiamate.SIDOrganizzazione = ...". The gap between
                ' the table name and on comes from this piece.
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Requiring both DataChiusura and DataAnnullamento to be null is what keeps
                ' these lists to open tickets. Every branch applies this pair to all three
                ' lists, and dropping either test lets rows that have that date set into the
                ' list.
                WhereMieChiamate = " where StoricoChiamate.DataChiusura is null"
                ' The two spaces before and keep the words apart. Without them the text would read
                ' "is nulland", which the database cannot parse.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                ' The same Organizzazioni join for the group list. The view name is on the left of
                ' the on test because that view is the source named in ColonneBaseGruppiDiLavoro.
                JoinGruppiDiLavoro = " inner join Organizzazioni"
                ' As with the StoricoChiamate list, a group-view row whose organization has no
                ' Organizzazioni row is dropped by this inner join.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The open-state pair again, this time on the view's own date columns. The
                ' view-name prefix ties each test to the view and not to the joined table.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                ' Completes the pair. The group list keeps its own copy of this filter, so a
                ' change to what counts as open has to be made in all three where strings.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                ' For this list the left side of the on test is VWListOfTicketsAssignedToMe, the
                ' view in ColonneBaseMieChiamate, which travels with JoinSoloInvio.
                JoinSoloInvio = " inner join Organizzazioni"
                ' Completes the join with the same three-space lead that the other lists use.
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The where text for the VWListOfTicketsAssignedToMe list starts with the same
                ' open-state test. As the first piece, it carries the where keyword.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.DataChiusura is null"
                ' With both tests in place, a row passes only when neither date column has a
                ' value.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' This is the only title with nothing appended; every other branch adds a
                ' space and the node's text.
                Titolo = My.Resources.Elenco_chiamate_aperte_globale

                ' The fifteen arguments go in a fixed order that the handler depends on, and
                ' the names in the three from, join and where groups are crossed.
                ' ColonneBaseSoloInvio holds the from StoricoChiamate text and travels with
                ' JoinMieChiamate and WhereMieChiamate, which also name StoricoChiamate.
                ' ColonneBaseMieChiamate holds the from VWListOfTicketsAssignedToMe text and
                ' travels with JoinSoloInvio and WhereSoloInvio, which name that same view.
                ' Each group therefore refers to one source by position rather than by name.
                ' If the arguments were reordered to make the names line up, a from clause
                ' would end up with joins and filters that reference a table missing from the
                ' query. The same argument list is repeated in every branch, so any change to
                ' it has to be made in all of them.
                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Azienda and Organizzazione nodes share this branch, so the Tag behind either kind
            ' must expose SIDOrganizzazione. The read below throws at run time if it does not.
            Case TipoNodoAlberoStruttura.Azienda, TipoNodoAlberoStruttura.Organizzazione

                ' The Guid read from the Tag is turned into text with ToString and no format.
                ' That gives the hyphenated form of 36 characters, 32 hex digits and 4
                ' hyphens, and the single quotes around it make it a SQL string literal
                ' compared with the column. Every Guid in this method is inserted the same
                ' way.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione

                ' The same Organizzazioni join as in the unrestricted branch. It adds no filter of
                ' its own; the organization is narrowed in the where text.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' In this branch the where opens with the open-state test, so that test carries
                ' the where keyword and the organization test is appended after it.
                WhereMieChiamate = " where StoricoChiamate.DataChiusura is null"
                ' The second half of the open-state pair. It must start with and because the
                ' string already holds the where keyword.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"
                ' In this branch the organization test comes after the open-state pair. The
                ' order of the and terms does not change the result, but the first piece must
                ' carry the where keyword and every later piece must start with and.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                ' The group view gets the same join shape, with its own name on the left side of
                ' the on test.
                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The group-list where is built in the same order as the StoricoChiamate list:
                ' open-state pair first, organization last.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"
                ' Example: with an organization Guid whose text is 36 characters, this piece adds
                ' "  and VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = " followed by those
                ' 36 characters between single quotes.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                ' The third list joins Organizzazioni from VWListOfTicketsAssignedToMe, matching
                ' the view in the from text it travels with.
                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The third list repeats the same two open-state tests on
                ' VWListOfTicketsAssignedToMe.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"
                ' The same SIDOrganizzazione text is used here as in the other two where strings,
                ' so all three lists are limited to one and the same organization.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                ' The title is the resource text, a space, and the text of the selected node
                ' as shown in the tree.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_organizzazione & " " & Nodo.Text

                ' Raised once for this node. The fifth argument is still the False from the
                ' declaration, because this branch never sets Enterprise.
                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' A ticket matches when dbo.FNTicketObjectGruppoDiServizi returns the node's
            ' SIDGruppoDiServizi. The function is called per row with organization, ticket
            ' type, year and number, in that order. A NULL result never equals the literal, so
            ' tickets for which the function returns NULL are left out.
            Case TipoNodoAlberoStruttura.Gruppo_di_servizi_Enterprise

                ' Read first because its text opens all three where strings.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The second id. It is compared with the function's result, not with a ticket
                ' column.
                Dim SIDGruppoDiServizi As Guid = Nodo.Tag.SIDGruppoDiServizi

                ' The join part is the plain Organizzazioni join; all the service-group logic is
                ' in the where text.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' From here on the organization test opens the where clause. It carries the
                ' where keyword, and every piece after it starts with and.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The function call is split over four pieces. Each piece keeps its trailing
                ' comma, and the closing parenthesis comes just before the equals sign, so the
                ' joined text reads as one call.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectGruppoDiServizi(StoricoChiamate.SIDOrganizzazione,"
                ' The second argument is the ticket-type column. The function receives the four
                ' columns in the order organization, type, year, number.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' The closing parenthesis ends the call, and the comparison follows in the same
                ' piece. The function call sits on the left of = and the quoted Guid on the right.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDGruppoDiServizi.ToString & "'"
                ' From this branch on, the open-state pair comes last in most lists. Each of its
                ' pieces still starts with and.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The group list opens with the same organization test, built from the same
                ' SIDOrganizzazione value.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Here the function receives the view's columns, so the view must expose
                ' SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento and NumeroChiamata for the
                ' text to be valid.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectGruppoDiServizi(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Compared with the same SIDGruppoDiServizi text that the StoricoChiamate list
                ' uses.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDGruppoDiServizi.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third copy, on VWListOfTicketsAssignedToMe, so all three lists test the same
                ' organization and service group.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The function is called with this view's own four key columns.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectGruppoDiServizi(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same comparison with the node's service-group Guid text.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDGruppoDiServizi.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' Resource text, a space and the node's label. If Nodo.Text is empty, the title is
                ' the resource text followed by one trailing space.
                Titolo = My.Resources.Elenco_ticket_aperti_per_gruppo_di_servizi_enterprise & " " & Nodo.Text

                ' The event carries the same fifteen arguments in the same order as every other
                ' branch. Only the join, where and title values differ.
                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' A direct column test with no function: the SIDOggetto column must equal the
            ' node's SIDServizioEnterprise. Oggetto_hardware uses the same column with
            ' SIDHardware.
            Case TipoNodoAlberoStruttura.Servizio_Enterprise

                ' The organization id that opens each where string.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' Compared directly with the SIDOggetto column, so no function is called per row
                ' in this branch.
                Dim SIDServizioEnterprise As Guid = Nodo.Tag.SIDServizioEnterprise

                ' Plain Organizzazioni join. The service test is a where term.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first, carrying the where keyword.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Direct column equality: a ticket passes only when its SIDOggetto equals the
                ' node's SIDServizioEnterprise text. A NULL SIDOggetto never equals a literal, so
                ' such tickets drop out.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDOggetto = '" & SIDServizioEnterprise.ToString & "'"
                ' The open-state pair follows the object test. Every piece after the first starts
                ' with and.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The group list repeats the organization test on the view's own column.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The same SIDOggetto comparison, on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDOggetto = '" & SIDServizioEnterprise.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third list, same organization test, on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The same object comparison, so the three lists agree on which service they show.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDOggetto = '" & SIDServizioEnterprise.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The enterprise-service resource, followed by a space and the node text.
                Titolo = My.Resources.Elenco_ticket_aperti_per_servizio_enterprise & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Area nodes match tickets for which dbo.FNTicketObjectPositionArea, with the same
            ' four key columns, returns the node's SIDArea. The Regione branch uses the same
            ' function inside a join.
            Case TipoNodoAlberoStruttura.Area

                ' The organization id for the first where term of each list.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The area id, compared with the value that dbo.FNTicketObjectPositionArea
                ' returns.
                Dim SIDArea As Guid = Nodo.Tag.SIDArea

                ' Plain Organizzazioni join. The Area branch needs no extra tables because the
                ' position test is a function call in the where.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first, then the area function, then the open-state pair.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The function name and its first argument share one piece. The parenthesis opened
                ' here closes on the NumeroChiamata piece.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectPositionArea(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' The function result is compared with the SIDArea literal. Rows where it returns
                ' another area, or NULL, are left out.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDArea.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list copy of the organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The area function again, now fed with the group view's columns.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectPositionArea(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDArea literal, so the group list shows the same area as the
                ' StoricoChiamate list.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDArea.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third copy of the organization test, on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The area function with that view's four key columns.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectPositionArea(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDArea comparison, closing the third function call.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDArea.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The area resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_area & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Sito nodes compare dbo.FNTicketObjectPositionSito with the node's SIDSito,
            ' within the node's organization.
            Case TipoNodoAlberoStruttura.Sito

                ' The organization id that opens each where string in the Sito branch.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The site id, compared with what dbo.FNTicketObjectPositionSito returns.
                Dim SIDSito As Guid = Nodo.Tag.SIDSito

                ' Plain Organizzazioni join; the site test is in the where.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization first, so the site function is only one of several and-joined
                ' terms.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The site function takes the same four key columns, in the same order, as the
                ' area function.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectPositionSito(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' A ticket stays only when the function returns exactly this SIDSito text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDSito.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The site function on the group view's columns.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectPositionSito(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDSito literal as the first list.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDSito.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Site function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectPositionSito(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDSito comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDSito.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The site resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_sito & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Building nodes compare dbo.FNTicketObjectPositionBuilding with the node's
            ' SIDBuilding, within the node's organization.
            Case TipoNodoAlberoStruttura.Building

                ' Organization id for the Building branch.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' Building id, compared with what dbo.FNTicketObjectPositionBuilding returns.
                Dim SIDBuilding As Guid = Nodo.Tag.SIDBuilding

                ' Plain Organizzazioni join; the building test is in the where.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test, carrying the where keyword.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The building function, with the same four-argument shape as the other position
                ' functions.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectPositionBuilding(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' The ticket passes only when the function returns this SIDBuilding text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDBuilding.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Building function on the group view's columns.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectPositionBuilding(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDBuilding literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDBuilding.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Building function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectPositionBuilding(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDBuilding comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDBuilding.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The building resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_building & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Piano nodes compare dbo.FNTicketObjectPositionPiano with the node's SIDPiano,
            ' within the node's organization.
            Case TipoNodoAlberoStruttura.Piano

                ' Organization id for the Piano branch.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' Floor id, compared with what dbo.FNTicketObjectPositionPiano returns.
                Dim SIDPiano As Guid = Nodo.Tag.SIDPiano

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The floor function, called with the four key columns.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectPositionPiano(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the result equals this SIDPiano text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDPiano.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Floor function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectPositionPiano(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDPiano literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDPiano.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Floor function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectPositionPiano(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDPiano comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDPiano.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The floor resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_piano & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Room nodes compare dbo.FNTicketObjectPositionRoom with the node's SIDRoom. The
            ' two room constants further down use the same function.
            Case TipoNodoAlberoStruttura.Room

                ' Organization id for the Room branch.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' Room id, compared with what dbo.FNTicketObjectPositionRoom returns.
                Dim SIDRoom As Guid = Nodo.Tag.SIDRoom

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The room function, the same one the entry and exit branches call.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectPositionRoom(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the function returns this SIDRoom text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDRoom.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Room function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDRoom literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDRoom.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Room function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDRoom comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDRoom.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The room resource, which the entry and exit branches reuse.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_room & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Postazione nodes compare dbo.FNTicketObjectPositionPostazione with the node's
            ' SIDPostazione. The carico and scarico branches use the same function against
            ' constants.
            Case TipoNodoAlberoStruttura.Postazione

                ' Organization id for the Postazione branch.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' Workstation id, compared with what dbo.FNTicketObjectPositionPostazione returns.
                Dim SIDPostazione As Guid = Nodo.Tag.SIDPostazione

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The workstation function, which the carico and scarico branches also call.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectPositionPostazione(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the result equals this SIDPostazione text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDPostazione.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Workstation function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDPostazione literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDPostazione.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Workstation function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDPostazione comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDPostazione.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The postazione resource. The two constant-based branches below reuse it.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_postazione & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Only SIDOrganizzazione is read from the Tag here. The value compared with
            ' dbo.FNTicketObjectPositionPostazione is the constant GUID_POSTAZIONE_CARICO, so
            ' every node of this type lists the same position within its own organization. The
            ' title reuses the postazione resource.
            Case TipoNodoAlberoStruttura.Postazione_di_carico

                ' The only Tag value this branch needs. The compared position is a named constant,
                ' not a node member.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione

                ' Plain Organizzazioni join, identical to the Postazione branch.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first, so the constant position is looked up within the node's
                ' organization only.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same workstation function as the Postazione branch. Only the right-hand value of
                ' the comparison changes.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectPositionPostazione(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' ToString on the constant gives the same 36-character hyphenated text as the
                ' Guids read from the Tag, so this literal is compared in exactly the same
                ' way.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Workstation function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' The group list compares with the same constant, so all three lists show the same
                ' position.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Workstation function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same constant comparison in the third list.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The title does not name the constant. Nodo.Text is what tells this list apart
                ' from an ordinary workstation list.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_postazione & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Same shape as Postazione_di_carico, but compared with the constant
            ' GUID_POSTAZIONE_SCARICO_250. Again only the organization comes from the Tag.
            Case TipoNodoAlberoStruttura.Postazione_di_scarico

                ' As in the carico branch, the organization is the only value taken from the Tag.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The same workstation function as the carico branch.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectPositionPostazione(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Compared with GUID_POSTAZIONE_SCARICO_250. This constant is the only change from
                ' the carico branch in the StoricoChiamate list.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Workstation function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                ' The shorter indentation inside these pieces is whitespace within the SQL
                ' text. It leaves the query's meaning unchanged.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "      VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "      VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same scarico constant as the first list.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "      VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Workstation function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "      VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "      VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same scarico constant, so the three lists agree.
                WhereSoloInvio = WhereSoloInvio & "      VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' Same postazione title resource as the two branches above.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_postazione & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' A direct test on the SIDOggetto column, the same one Servizio_Enterprise uses,
            ' here against the node's SIDHardware.
            Case TipoNodoAlberoStruttura.Oggetto_hardware

                ' Organization id for the hardware-object branch.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The hardware id, compared directly with the SIDOggetto column.
                Dim SIDHardware As Guid = Nodo.Tag.SIDHardware

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Direct equality on SIDOggetto, with no function call. A NULL SIDOggetto never
                ' matches.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDOggetto = '" & SIDHardware.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The same SIDOggetto comparison on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDOggetto = '" & SIDHardware.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The same SIDOggetto comparison on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDOggetto = '" & SIDHardware.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The hardware-object resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_oggetto_hardware & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Only the organization comes from the Tag. dbo.FNTicketObjectPositionRoom is
            ' compared with the constant GUID_ROOM_INGRESSO rather than a node id, and the
            ' title reuses the room resource.
            Case TipoNodoAlberoStruttura.Room_di_ingresso

                ' Only the organization comes from the Tag; the compared room is the constant
                ' GUID_ROOM_INGRESSO.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The room function from the Room branch, with the four key columns.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectPositionRoom(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Compared with the GUID_ROOM_INGRESSO text instead of a node id.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & GUID_ROOM_INGRESSO.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Room function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same entry-room constant.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & GUID_ROOM_INGRESSO.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Room function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same entry-room constant in the third list.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & GUID_ROOM_INGRESSO.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The room resource. The node text distinguishes this list from the exit list.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_room & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Same as Room_di_ingresso, with GUID_ROOM_USCITA as the compared constant.
            Case TipoNodoAlberoStruttura.Room_di_uscita

                ' Only the organization comes from the Tag; the compared room is the constant
                ' GUID_ROOM_USCITA.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The same room function as the entry branch.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectPositionRoom(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Compared with the GUID_ROOM_USCITA text. This is the only difference from the
                ' entry branch.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & GUID_ROOM_USCITA.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Room function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same exit-room constant.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & GUID_ROOM_USCITA.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Room function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same exit-room constant in the third list.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & GUID_ROOM_USCITA.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The room resource, shared by three branches. Only Nodo.Text varies.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_room & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Macro-organization tickets come through the component table. Each ticket's
            ' SIDOrganizzazione joins QueryRentadorMacroOrganizzazioniComponenti, that table
            ' joins QueryRentadorMacroOrganizzazioni, and the where keeps the selected
            ' SIDMacroOrganizzazione. The list therefore spans every organization that has a
            ' component row for the macro.
            Case TipoNodoAlberoStruttura.Macro_Organizzazione, TipoNodoAlberoStruttura.MacroOrganizzazione

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The macro id that the where of all three lists filters on.
                Dim SIDMacroOrganizzazione As Guid = Nodo.Tag.SIDMacroOrganizzazione

                ' The Organizzazioni join comes first. The two macro joins are appended after it
                ' with &.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Join order matters here: the component table must be joined before
                ' QueryRentadorMacroOrganizzazioni, whose on clause references it. Since both
                ' joins are inner, an organization listed twice among the macro's components
                ' returns each of its tickets twice.
                JoinMieChiamate = JoinMieChiamate & " inner join QueryRentadorMacroOrganizzazioniComponenti"
                ' The component table is matched on the ticket's organization alone. Every macro
                ' that lists that organization yields a row before the where narrows them to one
                ' macro.
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione"

                JoinMieChiamate = JoinMieChiamate & " inner join QueryRentadorMacroOrganizzazioni"
                ' Links each component row to its macro through SIDMacroOrganizzazione, so the
                ' where can test the macro table's column.
                JoinMieChiamate = JoinMieChiamate & "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione"

                ' The where keyword comes with the macro test, which is the first piece; the
                ' open-state tests follow with and.
                WhereMieChiamate = " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" & SIDMacroOrganizzazione.ToString & "'"
                ' The open-state pair follows the macro test, each piece starting with and.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                ' The group list starts with the same Organizzazioni join.
                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The same two component joins for the group view, in the same order and for
                ' the same reason.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & " inner join QueryRentadorMacroOrganizzazioniComponenti"
                ' The group view's organization is matched to the component table, exactly as the
                ' StoricoChiamate list does.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione"

                JoinGruppiDiLavoro = JoinGruppiDiLavoro & " inner join QueryRentadorMacroOrganizzazioni"
                ' The same component-to-macro link for the group list.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione"

                ' The group list keeps the same macro, so all three lists cover the same set of
                ' organizations.
                WhereGruppiDiLavoro = " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" & SIDMacroOrganizzazione.ToString & "'"
                ' Open-state test on the group view's own column.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                ' The third list starts with the same Organizzazioni join.
                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The third copy of the macro joins, on the view passed with
                ' ColonneBaseMieChiamate.
                JoinSoloInvio = JoinSoloInvio & " inner join QueryRentadorMacroOrganizzazioniComponenti"
                ' The third view's organization is matched to the component table.
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione"

                JoinSoloInvio = JoinSoloInvio & " inner join QueryRentadorMacroOrganizzazioni"
                ' Component-to-macro link for the third list.
                JoinSoloInvio = JoinSoloInvio & "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione"

                ' Same macro test in the third where string.
                WhereSoloInvio = " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" & SIDMacroOrganizzazione.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The macro-organization resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_macro_organizzazione & " " & Nodo.Text

                ' Raised once. The three lists differ only in their ticket source; the macro
                ' filter is the same in each.
                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Region membership is decided inside the join. A ticket joins
            ' QueryRentadorRegioniComponenti only when its organization matches and
            ' dbo.FNTicketObjectPositionArea, called with the ticket's four key columns,
            ' returns the component's SIDArea. The parentheses keep both conditions under a
            ' single on. A ticket for which the function returns NULL never joins and is
            ' dropped.
            Case TipoNodoAlberoStruttura.Regione

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The region id, the only node value that reaches the SQL in this branch.
                Dim SIDRegione As Guid = Nodo.Tag.SIDRegione

                ' The Organizzazioni join comes first; the region joins follow with &.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Starts the component join. Its on clause comes in the pieces that follow.
                JoinMieChiamate = JoinMieChiamate & " inner join QueryRentadorRegioniComponenti"
                ' The opening parenthesis here closes after
                ' QueryRentadorRegioniComponenti.SIDArea four lines down. The function call
                ' spans several pieces, so each piece must keep its leading spaces and the
                ' comma at its end, or the joined text stops being valid SQL.
                JoinMieChiamate = JoinMieChiamate & "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione"
                ' The and inside the parenthesis adds the area test to the same on clause, so a
                ' component row must match on both organization and area.
                JoinMieChiamate = JoinMieChiamate & "   and dbo.FNTicketObjectPositionArea(StoricoChiamate.SIDOrganizzazione,"
                JoinMieChiamate = JoinMieChiamate & "             StoricoChiamate.SIDTipoChiamata,"
                JoinMieChiamate = JoinMieChiamate & "             StoricoChiamate.AnnoRiferimento,"
                ' The last piece closes both the function call and the parenthesis opened after
                ' on. A missing ) here makes the join text invalid.
                JoinMieChiamate = JoinMieChiamate & "             StoricoChiamate.NumeroChiamata) = QueryRentadorRegioniComponenti.SIDArea)"

                ' QueryRentadorRegioni has to come after the component join, because its on
                ' clause uses QueryRentadorRegioniComponenti.SIDRegione. The where then
                ' selects the node's SIDRegione. An area that appears in two components of the
                ' same region would list its tickets twice.
                JoinMieChiamate = JoinMieChiamate & " inner join QueryRentadorRegioni"
                ' Links the component row to its region. The where then tests this table's
                ' SIDRegione.
                JoinMieChiamate = JoinMieChiamate & "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione"

                ' The where holds no organization test; region membership alone decides which
                ' tickets stay.
                WhereMieChiamate = " where QueryRentadorRegioni.SIDRegione = '" & SIDRegione.ToString & "'"
                ' Open-state pair, each piece starting with and.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                ' The group list starts with the same Organizzazioni join.
                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Component join for the group view. Its on clause is built on the following
                ' pieces.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & " inner join QueryRentadorRegioniComponenti"
                ' Same region join for the group view, with the same four arguments in the
                ' same order: organization, ticket type, year, number.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione"
                ' The area function fed with the group view's columns.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and dbo.FNTicketObjectPositionArea(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "             VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "             VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Closes the function call and the on clause for the group list.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "             VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = QueryRentadorRegioniComponenti.SIDArea)"

                ' Region link for the group list.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & " inner join QueryRentadorRegioni"
                ' Same on test as the StoricoChiamate list, so the region chain is the same in
                ' both.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione"

                ' The same SIDRegione literal as the first list.
                WhereGruppiDiLavoro = " where QueryRentadorRegioni.SIDRegione = '" & SIDRegione.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                ' The third list starts with the same Organizzazioni join.
                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Component join for VWListOfTicketsAssignedToMe.
                JoinSoloInvio = JoinSoloInvio & " inner join QueryRentadorRegioniComponenti"
                ' The third copy of the region join. All three must change together if the
                ' function or the component table changes.
                JoinSoloInvio = JoinSoloInvio & "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione"
                ' The area function with this view's four key columns.
                JoinSoloInvio = JoinSoloInvio & "   and dbo.FNTicketObjectPositionArea(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                JoinSoloInvio = JoinSoloInvio & "             VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                JoinSoloInvio = JoinSoloInvio & "             VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Closes the call and the on clause for the third list.
                JoinSoloInvio = JoinSoloInvio & "             VWListOfTicketsAssignedToMe.NumeroChiamata) = QueryRentadorRegioniComponenti.SIDArea)"

                ' Region link for the third list.
                JoinSoloInvio = JoinSoloInvio & " inner join QueryRentadorRegioni"
                ' The same on test as the other two copies.
                JoinSoloInvio = JoinSoloInvio & "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione"

                ' The same region literal in the third where string.
                WhereSoloInvio = " where QueryRentadorRegioni.SIDRegione = '" & SIDRegione.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The region resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_regione & " " & Nodo.Text

                ' Raised once with three region-based lists.
                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Tickets reach a tecnico through the assigned operator. GruppiSupportoOperatori
            ' matches the ticket's group and SIDOperatoreAssegnato,
            ' QueryRentadorTecniciComponenti then matches that operator row, and the where
            ' keeps the node's SIDTecnico. Tickets with no assigned operator drop out at the
            ' first inner join.
            Case TipoNodoAlberoStruttura.Tecnico

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The tecnico id, compared with a component-table column, not with any ticket
                ' column.
                Dim SIDTecnico As Guid = Nodo.Tag.SIDTecnico

                ' The Organizzazioni join comes first; the operator and component joins are
                ' appended after it.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' For the StoricoChiamate list, this join and the next match on three columns:
                ' organization, SIDGruppoSupporto and operator. The two view lists below also
                ' match SIDTipoGruppoSupporto1 and SIDTipoGruppoSupporto2. The variants are
                ' not copies of each other, so an edit to one has to be checked against the
                ' others.
                JoinMieChiamate = JoinMieChiamate & " inner join GruppiSupportoOperatori"
                ' The organization must agree first, so a ticket cannot pick up an operator row
                ' that belongs to another organization.
                JoinMieChiamate = JoinMieChiamate & "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                ' The ticket's support group must be the operator row's group.
                JoinMieChiamate = JoinMieChiamate & "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                JoinMieChiamate = JoinMieChiamate & "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"

                ' The component join refers to GruppiSupportoOperatori columns, so it must
                ' stay after the join above. An operator row that matches several component
                ' rows for the same tecnico repeats the ticket once per row.
                JoinMieChiamate = JoinMieChiamate & " inner join QueryRentadorTecniciComponenti"
                ' The component row is matched on the same three columns that were used to reach
                ' the operator row.
                JoinMieChiamate = JoinMieChiamate & "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione"
                JoinMieChiamate = JoinMieChiamate & "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto"
                ' Closes the three-column on clause for the component table.
                JoinMieChiamate = JoinMieChiamate & "   and GruppiSupportoOperatori.SIDOperatoreNT = QueryRentadorTecniciComponenti.SIDOperatoreNT)"

                ' SIDTecnico belongs to the component table, so this where depends on the join
                ' above. Without that join the column would not resolve.
                WhereMieChiamate = " where QueryRentadorTecniciComponenti.SIDTecnico = '" & SIDTecnico.ToString & "'"
                ' Open-state pair, each piece starting with and.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                ' The group list starts with the same Organizzazioni join.
                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' For the group view, the operator join matches on five columns. A ticket
                ' appears only if an operator row agrees on organization, both group-type ids,
                ' the group and the assigned operator.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & " inner join GruppiSupportoOperatori"
                ' First of five tests. The parenthesis opened here closes on the assigned-operator
                ' test.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and VWListOfTicketsAssignedToMyGroups.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                ' Last of the five tests. The closing parenthesis ends the on clause.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and VWListOfTicketsAssignedToMyGroups.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"

                ' The five-column component join must follow the operator join it reads from.
                ' Its column list matches the one just above, column for column.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & " inner join QueryRentadorTecniciComponenti"
                ' The component table is matched column for column against the operator row just
                ' joined.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and GruppiSupportoOperatori.SIDTipoGruppoSupporto1 = QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and GruppiSupportoOperatori.SIDTipoGruppoSupporto2 = QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto"
                ' Closes the five-column on clause for the component join.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and GruppiSupportoOperatori.SIDOperatoreNT = QueryRentadorTecniciComponenti.SIDOperatoreNT)"

                ' The same SIDTecnico literal as the first list.
                WhereGruppiDiLavoro = " where QueryRentadorTecniciComponenti.SIDTecnico = '" & SIDTecnico.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                ' The third list starts with the same Organizzazioni join.
                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Same five-column operator join, on the view that is passed with
                ' ColonneBaseMieChiamate.
                JoinSoloInvio = JoinSoloInvio & " inner join GruppiSupportoOperatori"
                ' Five-column operator match on VWListOfTicketsAssignedToMe.
                JoinSoloInvio = JoinSoloInvio & "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                JoinSoloInvio = JoinSoloInvio & "   and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                JoinSoloInvio = JoinSoloInvio & "   and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                JoinSoloInvio = JoinSoloInvio & "   and VWListOfTicketsAssignedToMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                ' Closes the operator on clause for the third list.
                JoinSoloInvio = JoinSoloInvio & "   and VWListOfTicketsAssignedToMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"

                ' Component join for the third list, after the operator join it reads from.
                JoinSoloInvio = JoinSoloInvio & " inner join QueryRentadorTecniciComponenti"
                ' Matched on the same five columns as the group list.
                JoinSoloInvio = JoinSoloInvio & "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione"
                JoinSoloInvio = JoinSoloInvio & "   and GruppiSupportoOperatori.SIDTipoGruppoSupporto1 = QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1"
                JoinSoloInvio = JoinSoloInvio & "   and GruppiSupportoOperatori.SIDTipoGruppoSupporto2 = QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2"
                JoinSoloInvio = JoinSoloInvio & "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto"
                ' Closes the component on clause.
                JoinSoloInvio = JoinSoloInvio & "   and GruppiSupportoOperatori.SIDOperatoreNT = QueryRentadorTecniciComponenti.SIDOperatoreNT)"

                ' The same tecnico literal in the third where string.
                WhereSoloInvio = " where QueryRentadorTecniciComponenti.SIDTecnico = '" & SIDTecnico.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The tecnico resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_tecnico & " " & Nodo.Text

                ' Raised once with three tecnico-based lists.
                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' FlagGenerale1 goes through three inner joins: TipiFlag1 on organization and
            ' SIDFlag1, then QueryRentadorQGFlag1Componenti on organization and
            ' TipiFlag1.SIDFlag1, then QueryRentadorQGFlag1. The where keeps the node's
            ' SIDQGFlag1. A ticket whose SIDFlag1 is NULL fails the first join and never
            ' appears.
            Case TipoNodoAlberoStruttura.FlagGenerale1

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The general-flag id that all three where strings test.
                Dim SIDQGFlag1 As Guid = Nodo.Tag.SIDQGFlag1

                ' The Organizzazioni join comes first; the flag chain follows.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' First link of the chain: the ticket's own flag.
                JoinMieChiamate = JoinMieChiamate & " inner join TipiFlag1"
                ' The flag row must belong to the ticket's organization.
                JoinMieChiamate = JoinMieChiamate & "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione"
                ' The parenthesis closes the two-column on clause. A ticket whose SIDFlag1 has no
                ' TipiFlag1 row in its organization is dropped.
                JoinMieChiamate = JoinMieChiamate & "   and StoricoChiamate.SIDFlag1 = TipiFlag1.SIDFlag1)"

                ' The component join reads TipiFlag1.SIDFlag1, so it must come after the
                ' TipiFlag1 join. A flag listed in more than one component of the same general
                ' flag repeats its tickets.
                JoinMieChiamate = JoinMieChiamate & " inner join QueryRentadorQGFlag1Componenti"
                ' The component row must also be in the ticket's organization.
                JoinMieChiamate = JoinMieChiamate & "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione"
                ' Closes the component on clause, matching on the flag reached through TipiFlag1.
                JoinMieChiamate = JoinMieChiamate & "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)"

                ' Last link of the chain: the general flag itself.
                JoinMieChiamate = JoinMieChiamate & " inner join QueryRentadorQGFlag1"
                ' Links each component row to its general flag, whose SIDQGFlag1 the where then
                ' tests.
                JoinMieChiamate = JoinMieChiamate & "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1"

                ' General-flag test first, carrying the where keyword.
                WhereMieChiamate = " where QueryRentadorQGFlag1.SIDQGFlag1 = '" & SIDQGFlag1.ToString & "'"
                ' Open-state pair follows, each piece starting with and.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                ' The group list starts with the same Organizzazioni join.
                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' TipiFlag1 join for the group view.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & " inner join TipiFlag1"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione"
                ' Matched on the view's SIDFlag1, so the view must expose that column.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and VWListOfTicketsAssignedToMyGroups.SIDFlag1 = TipiFlag1.SIDFlag1)"

                ' Component join for the group list, after the TipiFlag1 join it reads from.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & " inner join QueryRentadorQGFlag1Componenti"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione"
                ' Closes the component on clause.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)"

                ' General-flag join for the group list.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & " inner join QueryRentadorQGFlag1"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1"

                ' The same SIDQGFlag1 literal as the first list.
                WhereGruppiDiLavoro = " where QueryRentadorQGFlag1.SIDQGFlag1 = '" & SIDQGFlag1.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                ' The third list starts with the same Organizzazioni join.
                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' TipiFlag1 join for VWListOfTicketsAssignedToMe.
                JoinSoloInvio = JoinSoloInvio & " inner join TipiFlag1"
                JoinSoloInvio = JoinSoloInvio & "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione"
                JoinSoloInvio = JoinSoloInvio & "   and VWListOfTicketsAssignedToMe.SIDFlag1 = TipiFlag1.SIDFlag1)"

                ' Component join for the third list.
                JoinSoloInvio = JoinSoloInvio & " inner join QueryRentadorQGFlag1Componenti"
                JoinSoloInvio = JoinSoloInvio & "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione"
                JoinSoloInvio = JoinSoloInvio & "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)"

                ' General-flag join for the third list.
                JoinSoloInvio = JoinSoloInvio & " inner join QueryRentadorQGFlag1"
                JoinSoloInvio = JoinSoloInvio & "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1"

                ' The same general-flag literal in the third where string.
                WhereSoloInvio = " where QueryRentadorQGFlag1.SIDQGFlag1 = '" & SIDQGFlag1.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' All three FlagGenerale branches share this title resource. Only the node
                ' text that follows it tells their lists apart.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag_generale & " " & Nodo.Text

                ' Raised once with three lists filtered through the first flag chain.
                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' This is the same chain as FlagGenerale1, with the suffix 2 on every table and
            ' column. The three FlagGenerale branches are meant to stay parallel, so a change
            ' to one chain applies to the other two.
            Case TipoNodoAlberoStruttura.FlagGenerale2

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The second general-flag id, used in all three where strings.
                Dim SIDQGFlag2 As Guid = Nodo.Tag.SIDQGFlag2

                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' TipiFlag2 join: the first link of the suffix-2 chain.
                JoinMieChiamate = JoinMieChiamate & " inner join TipiFlag2"
                JoinMieChiamate = JoinMieChiamate & "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione"
                ' Closes the on clause. A NULL SIDFlag2 fails the equality and drops the ticket.
                JoinMieChiamate = JoinMieChiamate & "   and StoricoChiamate.SIDFlag2 = TipiFlag2.SIDFlag2)"

                ' Component join, placed after TipiFlag2 because it reads TipiFlag2.SIDFlag2.
                JoinMieChiamate = JoinMieChiamate & " inner join QueryRentadorQGFlag2Componenti"
                JoinMieChiamate = JoinMieChiamate & "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione"
                ' Closes the component on clause.
                JoinMieChiamate = JoinMieChiamate & "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)"

                ' The second general-flag table, last link of the chain.
                JoinMieChiamate = JoinMieChiamate & " inner join QueryRentadorQGFlag2"
                JoinMieChiamate = JoinMieChiamate & "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2"

                ' Tests the suffix-2 general flag, carrying the where keyword.
                WhereMieChiamate = " where QueryRentadorQGFlag2.SIDQGFlag2 = '" & SIDQGFlag2.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' TipiFlag2 join for the group view.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & " inner join TipiFlag2"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and VWListOfTicketsAssignedToMyGroups.SIDFlag2 = TipiFlag2.SIDFlag2)"

                ' Component join for the group list.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & " inner join QueryRentadorQGFlag2Componenti"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)"

                ' General-flag join for the group list.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & " inner join QueryRentadorQGFlag2"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2"

                ' Same SIDQGFlag2 literal.
                WhereGruppiDiLavoro = " where QueryRentadorQGFlag2.SIDQGFlag2 = '" & SIDQGFlag2.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' TipiFlag2 join for VWListOfTicketsAssignedToMe.
                JoinSoloInvio = JoinSoloInvio & " inner join TipiFlag2"
                JoinSoloInvio = JoinSoloInvio & "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione"
                JoinSoloInvio = JoinSoloInvio & "   and VWListOfTicketsAssignedToMe.SIDFlag2 = TipiFlag2.SIDFlag2)"

                ' Component join for the third list.
                JoinSoloInvio = JoinSoloInvio & " inner join QueryRentadorQGFlag2Componenti"
                JoinSoloInvio = JoinSoloInvio & "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione"
                JoinSoloInvio = JoinSoloInvio & "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)"

                ' General-flag join for the third list.
                JoinSoloInvio = JoinSoloInvio & " inner join QueryRentadorQGFlag2"
                JoinSoloInvio = JoinSoloInvio & "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2"

                ' Same SIDQGFlag2 literal in the third list.
                WhereSoloInvio = " where QueryRentadorQGFlag2.SIDQGFlag2 = '" & SIDQGFlag2.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' Shared general-flag resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag_generale & " " & Nodo.Text

                ' Raised once with three lists filtered through the second flag chain.
                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' The suffix-3 copy of the FlagGenerale chain, with the same joins and the same
            ' where shape.
            Case TipoNodoAlberoStruttura.FlagGenerale3

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The third general-flag id, used in all three where strings.
                Dim SIDQGFlag3 As Guid = Nodo.Tag.SIDQGFlag3

                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' TipiFlag3 join: the first link of the suffix-3 chain.
                JoinMieChiamate = JoinMieChiamate & " inner join TipiFlag3"
                JoinMieChiamate = JoinMieChiamate & "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione"
                ' Closes the on clause for the ticket's third flag.
                JoinMieChiamate = JoinMieChiamate & "   and StoricoChiamate.SIDFlag3 = TipiFlag3.SIDFlag3)"

                ' Component join, placed after TipiFlag3 because it reads TipiFlag3.SIDFlag3.
                JoinMieChiamate = JoinMieChiamate & " inner join QueryRentadorQGFlag3Componenti"
                JoinMieChiamate = JoinMieChiamate & "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione"
                ' Closes the component on clause.
                JoinMieChiamate = JoinMieChiamate & "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)"

                ' The third general-flag table.
                JoinMieChiamate = JoinMieChiamate & " inner join QueryRentadorQGFlag3"
                JoinMieChiamate = JoinMieChiamate & "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3"

                ' Tests the suffix-3 general flag, carrying the where keyword.
                WhereMieChiamate = " where QueryRentadorQGFlag3.SIDQGFlag3 = '" & SIDQGFlag3.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' TipiFlag3 join for the group view.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & " inner join TipiFlag3"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and VWListOfTicketsAssignedToMyGroups.SIDFlag3 = TipiFlag3.SIDFlag3)"

                ' Component join for the group list.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & " inner join QueryRentadorQGFlag3Componenti"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)"

                ' General-flag join for the group list.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & " inner join QueryRentadorQGFlag3"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3"

                ' Same SIDQGFlag3 literal.
                WhereGruppiDiLavoro = " where QueryRentadorQGFlag3.SIDQGFlag3 = '" & SIDQGFlag3.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' TipiFlag3 join for VWListOfTicketsAssignedToMe.
                JoinSoloInvio = JoinSoloInvio & " inner join TipiFlag3"
                JoinSoloInvio = JoinSoloInvio & "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione"
                JoinSoloInvio = JoinSoloInvio & "   and VWListOfTicketsAssignedToMe.SIDFlag3 = TipiFlag3.SIDFlag3)"

                ' Component join for the third list.
                JoinSoloInvio = JoinSoloInvio & " inner join QueryRentadorQGFlag3Componenti"
                JoinSoloInvio = JoinSoloInvio & "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione"
                JoinSoloInvio = JoinSoloInvio & "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)"

                ' General-flag join for the third list.
                JoinSoloInvio = JoinSoloInvio & " inner join QueryRentadorQGFlag3"
                JoinSoloInvio = JoinSoloInvio & "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3"

                ' Same SIDQGFlag3 literal in the third list.
                WhereSoloInvio = " where QueryRentadorQGFlag3.SIDQGFlag3 = '" & SIDQGFlag3.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' Shared general-flag resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag_generale & " " & Nodo.Text

                ' Raised once with three lists filtered through the third flag chain.
                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Fornitore nodes compare SIDFornitoreSupporto with the node's SIDFornitore. The
            ' next three branches add one more equality each, on top of this one.
            Case TipoNodoAlberoStruttura.Fornitore

                ' The organization id that opens each where string in the supplier branches.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The supplier id, compared with the SIDFornitoreSupporto column.
                Dim SIDFornitore As Guid = Nodo.Tag.SIDFornitore

                ' Plain Organizzazioni join; the supplier test is a where term.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Direct equality on SIDFornitoreSupporto. A ticket with no supplier, NULL in that
                ' column, never matches.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same supplier comparison on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same supplier comparison on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The supplier resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_fornitore & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Contratto keeps the supplier test and adds SIDContratto. Both ids come from the
            ' node, so a ticket must match the pair.
            Case TipoNodoAlberoStruttura.Contratto

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The supplier id, read again because this branch also tests it.
                Dim SIDFornitore As Guid = Nodo.Tag.SIDFornitore
                ' The contract id, the one extra equality compared with the Fornitore branch.
                Dim SIDContratto As Guid = Nodo.Tag.SIDContratto

                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Supplier test, as in the Fornitore branch.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                ' Contract test. With three id tests and the open-state pair, this where has five
                ' and-joined conditions.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDContratto = '" & SIDContratto.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Group-list supplier test.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                ' Group-list contract test.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDContratto = '" & SIDContratto.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Third-list supplier test.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                ' Third-list contract test.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDContratto = '" & SIDContratto.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The contract resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_contratto & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Applicazione_di_copertura adds SIDCopertura to the supplier and contract tests.
            ' A ticket must match all three ids plus the organization.
            Case TipoNodoAlberoStruttura.Applicazione_di_copertura

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDFornitore As Guid = Nodo.Tag.SIDFornitore
                Dim SIDContratto As Guid = Nodo.Tag.SIDContratto
                ' The coverage id, the extra equality this branch adds on top of supplier and
                ' contract.
                Dim SIDCopertura As Guid = Nodo.Tag.SIDCopertura

                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                ' Contract test, as in the Contratto branch.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDContratto = '" & SIDContratto.ToString & "'"
                ' Coverage test. With four id tests and the open-state pair, the where has six
                ' and-joined conditions.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDCopertura = '" & SIDCopertura.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Group-list supplier test.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                ' Group-list contract test.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDContratto = '" & SIDContratto.ToString & "'"
                ' Group-list coverage test.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDCopertura = '" & SIDCopertura.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Third-list supplier test.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                ' Third-list contract test.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDContratto = '" & SIDContratto.ToString & "'"
                ' Third-list coverage test.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDCopertura = '" & SIDCopertura.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The coverage-type resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_copertura & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Priorita_contratto adds SIDPriorità to the supplier and contract tests. The
            ' accented letter appears as-is in both the Tag member and the SQL column name.
            Case TipoNodoAlberoStruttura.Priorita_contratto

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDFornitore As Guid = Nodo.Tag.SIDFornitore
                Dim SIDContratto As Guid = Nodo.Tag.SIDContratto
                ' The priority id, read from a Tag member whose name contains an accented letter.
                Dim SIDPriorità As Guid = Nodo.Tag.SIDPriorità

                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                ' Contract test.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDContratto = '" & SIDContratto.ToString & "'"
                ' Priority test on the SIDPriorità column. The accented name has to match the
                ' column in the database exactly.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDPriorità = '" & SIDPriorità.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Group-list supplier test.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                ' Group-list contract test.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDContratto = '" & SIDContratto.ToString & "'"
                ' Group-list priority test.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDPriorità = '" & SIDPriorità.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Third-list supplier test.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                ' Third-list contract test.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDContratto = '" & SIDContratto.ToString & "'"
                ' Third-list priority test.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDPriorità = '" & SIDPriorità.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The priority-type resource, whose name also carries the accented letter.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_priorità & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Tipo_di_postazione nodes compare dbo.FNTicketObjectTipoPostazione with the
            ' node's SIDTipoPostazione, within the node's organization.
            Case TipoNodoAlberoStruttura.Tipo_di_postazione

                ' Organization id for the workstation-type branch.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The workstation-type id, compared with what dbo.FNTicketObjectTipoPostazione
                ' returns.
                Dim SIDTipoPostazione As Guid = Nodo.Tag.SIDTipoPostazione

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The workstation-type function, with the same four key columns as the position
                ' functions.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectTipoPostazione(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the result equals this SIDTipoPostazione text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDTipoPostazione.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Workstation-type function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectTipoPostazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDTipoPostazione literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDTipoPostazione.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Workstation-type function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectTipoPostazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDTipoPostazione comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDTipoPostazione.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The workstation-type resource, a space and the node text.
                Titolo = My.Resources.Elenco_ticket_aperti_per_tipo_di_postazione & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' TipoHardware nodes compare dbo.FNTicketObjectTipoHardware with the node's
            ' SIDTipoHardware.
            Case TipoNodoAlberoStruttura.TipoHardware

                ' Organization id for the hardware-type branch.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The hardware-type id, compared with what dbo.FNTicketObjectTipoHardware returns.
                Dim SIDTipoHardware As Guid = Nodo.Tag.SIDTipoHardware

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The hardware-type function with the four key columns.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectTipoHardware(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the result equals this SIDTipoHardware text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDTipoHardware.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Hardware-type function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectTipoHardware(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDTipoHardware literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDTipoHardware.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Hardware-type function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectTipoHardware(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDTipoHardware comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDTipoHardware.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The hardware-type resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_hardware & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' ProduttoreHardware nodes compare dbo.FNTicketObjectProduttoreHardware with the
            ' node's SIDProduttoreHardware.
            Case TipoNodoAlberoStruttura.ProduttoreHardware

                ' Organization id for the hardware-maker branch.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The maker id, compared with what dbo.FNTicketObjectProduttoreHardware returns.
                Dim SIDProduttoreHardware As Guid = Nodo.Tag.SIDProduttoreHardware

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The maker function with the four key columns.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectProduttoreHardware(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the result equals this SIDProduttoreHardware text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDProduttoreHardware.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Maker function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectProduttoreHardware(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same maker literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDProduttoreHardware.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Maker function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectProduttoreHardware(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same maker comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDProduttoreHardware.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The hardware-maker resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_produttore_hardware & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' ModelloHardware nodes compare dbo.FNTicketObjectModelloHardware with the node's
            ' SIDModelloHardware.
            Case TipoNodoAlberoStruttura.ModelloHardware

                ' Organization id for the hardware-model branch.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The model id, compared with what dbo.FNTicketObjectModelloHardware returns.
                Dim SIDModelloHardware As Guid = Nodo.Tag.SIDModelloHardware

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The model function with the four key columns.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectModelloHardware(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the result equals this SIDModelloHardware text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDModelloHardware.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Model function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectModelloHardware(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same model literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDModelloHardware.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Model function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectModelloHardware(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same model comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDModelloHardware.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The hardware-model resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_modello_hardware & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' The three cost-centre levels each use their own function and Tag member. This
            ' first level pairs FNTicketObjectCentroCosto with SIDCentroCosto.
            Case TipoNodoAlberoStruttura.Centro_di_costo_di_primo_livello

                ' Organization id for the first cost-centre level.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The first-level cost-centre id, compared with what dbo.FNTicketObjectCentroCosto
                ' returns.
                Dim SIDCentroCosto As Guid = Nodo.Tag.SIDCentroCosto

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The first-level cost-centre function with the four key columns.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectCentroCosto(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the result equals this SIDCentroCosto text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDCentroCosto.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' First-level function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectCentroCosto(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDCentroCosto literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDCentroCosto.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' First-level function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectCentroCosto(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDCentroCosto comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDCentroCosto.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The first-level cost-centre resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_centro_di_costo_di_primo_livello & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' The second level pairs FNTicketObjectCentroSubCosto with SIDCentroSubCosto.
            Case TipoNodoAlberoStruttura.Centro_di_costo_di_secondo_livello

                ' Organization id for the second cost-centre level.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The second-level id, read from its own Tag member.
                Dim SIDCentroSubCosto As Guid = Nodo.Tag.SIDCentroSubCosto

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The second-level function. A different function from the first level, with the
                ' same four arguments.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectCentroSubCosto(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the result equals this SIDCentroSubCosto text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDCentroSubCosto.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Second-level function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectCentroSubCosto(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDCentroSubCosto literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDCentroSubCosto.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Second-level function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectCentroSubCosto(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDCentroSubCosto comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDCentroSubCosto.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The second-level cost-centre resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_centro_di_costo_di_secondo_livello & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' The third level pairs FNTicketObjectCentroSubSubCosto with SIDCentroSubSubCosto.
            Case TipoNodoAlberoStruttura.Centro_di_costo_di_terzo_livello

                ' Organization id for the third cost-centre level.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The third-level id, read from its own Tag member.
                Dim SIDCentroSubSubCosto As Guid = Nodo.Tag.SIDCentroSubSubCosto

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The third-level function with the four key columns.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectCentroSubSubCosto(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the result equals this SIDCentroSubSubCosto text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDCentroSubSubCosto.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Third-level function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectCentroSubSubCosto(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDCentroSubSubCosto literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDCentroSubSubCosto.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Third-level function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectCentroSubSubCosto(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDCentroSubSubCosto comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDCentroSubSubCosto.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The third-level cost-centre resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_centro_di_costo_di_terzo_livello & " " & Nodo.Text

                ' Raised once. It is the last of the three cost-centre branches, each of which
                ' calls its own function.
                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Flag1 nodes test the SIDFlag1 column directly, with no join. This is unlike
            ' FlagGenerale1, which reaches the same column through TipiFlag1 and the component
            ' tables.
            Case TipoNodoAlberoStruttura.Flag1

                ' Organization id for the direct flag test.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The flag id, compared with the ticket's own SIDFlag1 column.
                Dim SIDFlag1 As Guid = Nodo.Tag.SIDFlag1

                ' Plain Organizzazioni join. No TipiFlag1 join is needed because the where tests
                ' the column directly.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Direct equality on SIDFlag1. A ticket with NULL there never matches.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDFlag1 = '" & SIDFlag1.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same SIDFlag1 test on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDFlag1 = '" & SIDFlag1.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same SIDFlag1 test on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDFlag1 = '" & SIDFlag1.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' Flag1, Flag2 and Flag3, and the hardware, postazione and enterprise-service
                ' flag branches below, all use this one title resource, followed by the node
                ' text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & Nodo.Text

                ' Raised once with three lists filtered on the first flag column.
                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Direct test on SIDFlag2, with the same shape as Flag1.
            Case TipoNodoAlberoStruttura.Flag2

                ' Organization id for the second direct flag test.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The flag id, compared with the SIDFlag2 column.
                Dim SIDFlag2 As Guid = Nodo.Tag.SIDFlag2

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Direct equality on SIDFlag2.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDFlag2 = '" & SIDFlag2.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same SIDFlag2 test on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDFlag2 = '" & SIDFlag2.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same SIDFlag2 test on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDFlag2 = '" & SIDFlag2.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' Same flag resource as the Flag1 branch.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Direct test on SIDFlag3, with the same shape as Flag1.
            Case TipoNodoAlberoStruttura.Flag3

                ' Organization id for the third direct flag test.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The flag id, compared with the SIDFlag3 column.
                Dim SIDFlag3 As Guid = Nodo.Tag.SIDFlag3

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Direct equality on SIDFlag3.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDFlag3 = '" & SIDFlag3.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same SIDFlag3 test on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDFlag3 = '" & SIDFlag3.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same SIDFlag3 test on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDFlag3 = '" & SIDFlag3.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' Same flag resource again; only the node text differs.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Tipo_di_ticket nodes compare the SIDTipoChiamata column directly with the node's
            ' value. It is the same column passed as the second argument to the FNTicketObject
            ' functions.
            Case TipoNodoAlberoStruttura.Tipo_di_ticket

                ' Organization id for the ticket-type branch.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The ticket-type id, compared directly with SIDTipoChiamata.
                Dim SIDTipoChiamata As Guid = Nodo.Tag.SIDTipoChiamata

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Direct equality on the ticket-type column.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same ticket-type test on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same ticket-type test on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The ticket-type resource, a space and the node text.
                Titolo = My.Resources.Elenco_ticket_aperti_per_tipo_di_ticket & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' A direct test on SIDTipoGruppoSupporto1 within the organization.
            Case TipoNodoAlberoStruttura.Tipo_gruppo_supporto_di_primo_livello

                ' Organization id for the first support-group-type level.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The first-level group-type id, compared with SIDTipoGruppoSupporto1.
                Dim SIDTipoGruppoSupporto1 As Guid = Nodo.Tag.SIDTipoGruppoSupporto1

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Direct equality on SIDTipoGruppoSupporto1.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same first-level test on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same first-level test on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The first-level group-type resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_di_gruppo_di_supporto_di_primo_livello & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' A direct test on SIDTipoGruppoSupporto2 within the organization.
            Case TipoNodoAlberoStruttura.Tipo_gruppo_supporto_di_secondo_livello

                ' Organization id for the second support-group-type level.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The second-level group-type id, compared with SIDTipoGruppoSupporto2.
                Dim SIDTipoGruppoSupporto2 As Guid = Nodo.Tag.SIDTipoGruppoSupporto2

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Direct equality on SIDTipoGruppoSupporto2. Unlike the Operatore branch, the
                ' first level is not tested here.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same second-level test on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same second-level test on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The second-level group-type resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' A direct test on SIDGruppoSupporto within the organization. No operator join is
            ' involved, unlike the Operatore and Tecnico branches.
            Case TipoNodoAlberoStruttura.Gruppo_supporto

                ' Organization id for the support-group branch.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The support-group id, compared with SIDGruppoSupporto.
                Dim SIDGruppoSupporto As Guid = Nodo.Tag.SIDGruppoSupporto

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Direct equality on SIDGruppoSupporto. The two group-type columns are not tested.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same group test on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same group test on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The support-group resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_gruppo_supporto & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' An operator node reads four ids and a string from the Tag, then asks the user
            ' how wide the list should be. This is the only branch that can leave without
            ' raising the event.
            Case TipoNodoAlberoStruttura.Operatore

                ' Organization id, used in all three where strings whatever the user chooses.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The first-level group type. It reaches the SQL only when the dialog returns
                ' BUTTON_1.
                Dim SIDTipoGruppoSupporto1 As Guid = Nodo.Tag.SIDTipoGruppoSupporto1
                ' The second-level group type, also used only on BUTTON_1.
                Dim SIDTipoGruppoSupporto2 As Guid = Nodo.Tag.SIDTipoGruppoSupporto2
                ' The support group, also used only on BUTTON_1.
                Dim SIDGruppoSupporto As Guid = Nodo.Tag.SIDGruppoSupporto
                ' StringaSIDOperatoreNT is read as a String. Further down it is appended to
                ' the SQL without the single quotes that surround every Guid in this method,
                ' so its text lands as-is on the right of the comparison with
                ' GruppiSupportoOperatori.SIDOperatoreNT. Whatever form that text takes is the
                ' form the database receives.
                Dim StringaSIDOperatoreNT As String = Nodo.Tag.StringaSIDOperatoreNT
                ' A new dialog is created on each call, so no earlier choice carries over.
                Dim FormDialogoSelezioneDatiElencoTicket As New FormDialogSelezioneGenerico
                Dim DialogResultDialogoSelezioneDatiElemcoTicket As DialogSelezioneGenericoBottoni
                ' Before any SQL is built, the user chooses between the node's own support
                ' group and all groups. The dialog is modal, so the method waits on this call
                ' until a button is chosen. The four resource strings are the title, the
                ' question and the two button captions, passed in that order.
                DialogResultDialogoSelezioneDatiElemcoTicket = FormDialogoSelezioneDatiElencoTicket.ShowDialogConDati(My.Resources.Selezionare_il_tipo_di_elenco_desiderato, My.Resources.Vuoi_visualizzare_l_elenco_dei_ticket_per_gruppo_oppure_per_tutti_i_gruppi, My.Resources.Per_gruppo, My.Resources.Per_tutti_i_gruppi)
                ' Disposed as soon as the result is captured. The result stays in its local, and
                ' nothing later reads the form.
                FormDialogoSelezioneDatiElencoTicket.Dispose()
                ' DoEvents processes the window messages that are pending once the dialog has
                ' closed. This runs before the string building and the event, which then
                ' continue on the same UI thread.
                Application.DoEvents()
                ' BUTTON_0 ends the method here. No join or where text is built and
                ' RichiestaQueryChiamateAperte350 is not raised, so no query is requested for
                ' this node.
                If DialogResultDialogoSelezioneDatiElemcoTicket = DialogSelezioneGenericoBottoni.BUTTON_NESSUNO Then
                    ' This exit happens before any join or where text is assigned and before
                    ' Titolo is set, so nothing from this call reaches the handler.
                    Exit Sub
                End If

                ' Every choice that gets this far builds the same Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' A ticket joins GruppiSupportoOperatori only when all five columns match,
                ' including SIDOperatoreAssegnato against SIDOperatoreNT. Because the join is
                ' inner, a ticket with no assigned operator, or whose operator has no row for
                ' that exact group, never appears. The where below can refer to
                ' GruppiSupportoOperatori only because this join is present.
                JoinMieChiamate = JoinMieChiamate & " inner join GruppiSupportoOperatori"
                ' First of the five operator tests. The parenthesis opened here closes on the
                ' assigned-operator test.
                JoinMieChiamate = JoinMieChiamate & "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                JoinMieChiamate = JoinMieChiamate & "   and StoricoChiamate.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                JoinMieChiamate = JoinMieChiamate & "   and StoricoChiamate.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                JoinMieChiamate = JoinMieChiamate & "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                ' Closes the five-column on clause.
                JoinMieChiamate = JoinMieChiamate & "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"

                ' Organization test first, carrying the where keyword.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' When the result is BUTTON_1, the list is narrowed to the node's
                ' SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2 and SIDGruppoSupporto. Any
                ' other result that got past the BUTTON_0 exit skips these three tests and
                ' keeps every group the operator appears in. The same test is repeated for the
                ' other two lists so that all three answer the same choice.
                If DialogResultDialogoSelezioneDatiElemcoTicket = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                    ' Three leading spaces instead of two, which is only extra whitespace in the
                    ' SQL. Worked count: on BUTTON_1 this where ends with seven conditions;
                    ' otherwise it has four.
                    WhereMieChiamate = WhereMieChiamate & "   and StoricoChiamate.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    ' Second group-type test.
                    WhereMieChiamate = WhereMieChiamate & "   and StoricoChiamate.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                    ' The group test; after it the choice-dependent part ends.
                    WhereMieChiamate = WhereMieChiamate & "   and StoricoChiamate.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                End If
                ' The operator test applies whichever button was chosen. It is the one
                ' condition that makes this an operator list rather than an organization list.
                WhereMieChiamate = WhereMieChiamate & "  and GruppiSupportoOperatori.SIDOperatoreNT = " & StringaSIDOperatoreNT
                ' Open-state pair, added whichever button was chosen.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                ' The group list starts with the same Organizzazioni join.
                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                JoinGruppiDiLavoro = JoinGruppiDiLavoro & " inner join GruppiSupportoOperatori"
                ' Five-column operator match on the group view.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and VWListOfTicketsAssignedToMyGroups.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                ' Closes the operator on clause for the group list.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and VWListOfTicketsAssignedToMyGroups.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same choice as for the StoricoChiamate list. The group tests have to be
                ' added or left out in the same way here, or the group list would disagree
                ' with the other two.
                If DialogResultDialogoSelezioneDatiElemcoTicket = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                    ' First group-type test for the group list.
                    WhereGruppiDiLavoro = WhereGruppiDiLavoro & "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    WhereGruppiDiLavoro = WhereGruppiDiLavoro & "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                    WhereGruppiDiLavoro = WhereGruppiDiLavoro & "   and VWListOfTicketsAssignedToMyGroups.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                End If
                ' The operator test for the group list, appended the same way as in the first
                ' list.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and GruppiSupportoOperatori.SIDOperatoreNT = " & StringaSIDOperatoreNT
                ' Open-state pair for the group list.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                ' The third list starts with the same Organizzazioni join.
                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                JoinSoloInvio = JoinSoloInvio & " inner join GruppiSupportoOperatori"
                ' Five-column operator match on VWListOfTicketsAssignedToMe.
                JoinSoloInvio = JoinSoloInvio & "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                JoinSoloInvio = JoinSoloInvio & "   and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                JoinSoloInvio = JoinSoloInvio & "   and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                JoinSoloInvio = JoinSoloInvio & "   and VWListOfTicketsAssignedToMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                ' Closes the operator on clause for the third list.
                JoinSoloInvio = JoinSoloInvio & "   and VWListOfTicketsAssignedToMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The third copy of the choice, for the view passed with
                ' ColonneBaseMieChiamate. All three If blocks test the same dialog result.
                If DialogResultDialogoSelezioneDatiElemcoTicket = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                    ' First group-type test for the third list.
                    WhereSoloInvio = WhereSoloInvio & "   and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    WhereSoloInvio = WhereSoloInvio & "   and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                    WhereSoloInvio = WhereSoloInvio & "   and VWListOfTicketsAssignedToMe.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                End If
                ' The operator test for the third list.
                WhereSoloInvio = WhereSoloInvio & "  and GruppiSupportoOperatori.SIDOperatoreNT = " & StringaSIDOperatoreNT
                ' Open-state pair for the third list.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The operator resource, a space and the node text. The title does not say which
                ' button was chosen.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_operatore & " " & Nodo.Text

                ' Reached only when the dialog result was not BUTTON_NESSUNO. The handler receives
                ' either group-narrowed or all-group lists.
                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' A direct test on SIDTipoProblema1 within the organization.
            Case TipoNodoAlberoStruttura.Tipo_problema_di_primo_livello

                ' Organization id for the first problem-type level.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The first-level problem-type id, compared with SIDTipoProblema1.
                Dim SIDTipoProblema1 As Guid = Nodo.Tag.SIDTipoProblema1

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Direct equality on SIDTipoProblema1.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same first-level test on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same first-level test on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The first-level problem-type resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_di_problema_di_primo_livello & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' A direct test on SIDTipoProblema2 within the organization.
            Case TipoNodoAlberoStruttura.Tipo_problema_di_secondo_livello

                ' Organization id for the second problem-type level.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The second-level problem-type id, compared with SIDTipoProblema2.
                Dim SIDTipoProblema2 As Guid = Nodo.Tag.SIDTipoProblema2

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Direct equality on SIDTipoProblema2. The first level is not tested.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same second-level test on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same second-level test on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The second-level problem-type resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_di_problema_di_secondo_livello & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' A direct test on SIDTipoProblema3 within the organization.
            Case TipoNodoAlberoStruttura.Tipo_problema_di_terzo_livello

                ' Organization id for the third problem-type level.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The third-level problem-type id, compared with SIDTipoProblema3.
                Dim SIDTipoProblema3 As Guid = Nodo.Tag.SIDTipoProblema3

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Direct equality on SIDTipoProblema3.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same third-level test on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same third-level test on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The third-level problem-type resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_di_problema_di_terzo_livello & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Accessory-service nodes are the only ones that set Enterprise, and the only ones
            ' that join StoricoChiamateServiziAccessori.
            Case TipoNodoAlberoStruttura.Servizio_accessorio

                ' Organization id, used both in the where and, through the join, to match
                ' accessory-service rows.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The accessory-service id, tested against the joined table's column.
                Dim SIDServizioAccessorio As Guid = Nodo.Tag.SIDServizioAccessorio

                ' This is the only place Enterprise becomes True. It reaches the handler as
                ' the fifth argument of the event.
                Enterprise = True

                ' The Organizzazioni join comes first; the accessory-service join is appended
                ' after it.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The accessory-service table is joined on organization, AnnoRiferimento and
                ' NumeroChiamata. Every row there with those three values matches the ticket,
                ' and the where then keeps only the selected SIDServizioAccessorio. A ticket
                ' with two rows for the same service would therefore be listed twice.
                JoinMieChiamate = JoinMieChiamate & " inner join StoricoChiamateServiziAccessori"
                ' The parenthesis opened here closes after the NumeroChiamata test.
                JoinMieChiamate = JoinMieChiamate & "   on (StoricoChiamate.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione"
                ' Year match. SIDTipoChiamata is not part of this join, unlike the four-argument
                ' function calls in other branches.
                JoinMieChiamate = JoinMieChiamate & "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento"
                ' Number match, closing the three-column on clause.
                JoinMieChiamate = JoinMieChiamate & "   and StoricoChiamate.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)"

                ' Organization test first, carrying the where keyword.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Narrows the joined accessory rows to the selected service. Without this test,
                ' every accessory row of a ticket would repeat it.
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & SIDServizioAccessorio.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                ' The group list starts with the same Organizzazioni join.
                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Accessory-service join for the group view.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & " inner join StoricoChiamateServiziAccessori"
                ' Matched on the view's organization, year and number.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento"
                ' Closes the three-column on clause for the group list.
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' This filter names StoricoChiamateServiziAccessori, not the view. It resolves
                ' only because the join just above brings that table into the query, so the
                ' join and the filter have to be kept or removed together.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & SIDServizioAccessorio.ToString & "'"
                ' Open-state pair on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                ' The third list starts with the same Organizzazioni join.
                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Accessory-service join for VWListOfTicketsAssignedToMe.
                JoinSoloInvio = JoinSoloInvio & " inner join StoricoChiamateServiziAccessori"
                ' Matched on that view's organization, year and number.
                JoinSoloInvio = JoinSoloInvio & "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione"
                JoinSoloInvio = JoinSoloInvio & "   and VWListOfTicketsAssignedToMe.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento"
                ' Closes the on clause for the third list.
                JoinSoloInvio = JoinSoloInvio & "   and VWListOfTicketsAssignedToMe.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same as the group list: the accessory-service column comes from the joined
                ' table, so JoinSoloInvio must keep its StoricoChiamateServiziAccessori join
                ' for this text to be valid.
                WhereSoloInvio = WhereSoloInvio & "  and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & SIDServizioAccessorio.ToString & "'"
                ' Open-state pair on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The accessory-service resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_servizio_accessorio & " " & Nodo.Text

                ' The fifth argument here is True, which sets this event apart from every other
                ' branch's.
                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' The hardware flag branches each call their own function with the ticket's four
            ' key columns. This one compares dbo.FNTicketObjectFlag1Hardware with the node's
            ' SIDFlag1Hardware.
            Case TipoNodoAlberoStruttura.Flag1Hardware

                ' Organization id for the first hardware flag.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The hardware-flag id, compared with what dbo.FNTicketObjectFlag1Hardware
                ' returns.
                Dim SIDFlag1Hardware As Guid = Nodo.Tag.SIDFlag1Hardware

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The first hardware-flag function with the four key columns.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectFlag1Hardware(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the result equals this SIDFlag1Hardware text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDFlag1Hardware.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectFlag1Hardware(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDFlag1Hardware literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDFlag1Hardware.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectFlag1Hardware(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDFlag1Hardware comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDFlag1Hardware.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The shared flag resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Compares dbo.FNTicketObjectFlag2Hardware with the node's SIDFlag2Hardware.
            Case TipoNodoAlberoStruttura.Flag2Hardware

                ' Organization id for the second hardware flag.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The hardware-flag id, compared with what dbo.FNTicketObjectFlag2Hardware
                ' returns.
                Dim SIDFlag2Hardware As Guid = Nodo.Tag.SIDFlag2Hardware

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The second hardware-flag function.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectFlag2Hardware(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the result equals this SIDFlag2Hardware text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDFlag2Hardware.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectFlag2Hardware(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDFlag2Hardware literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDFlag2Hardware.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectFlag2Hardware(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDFlag2Hardware comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDFlag2Hardware.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The shared flag resource again.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Compares dbo.FNTicketObjectFlag3Hardware with the node's SIDFlag3Hardware.
            Case TipoNodoAlberoStruttura.Flag3Hardware

                ' Organization id for the third hardware flag.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The hardware-flag id, compared with what dbo.FNTicketObjectFlag3Hardware
                ' returns.
                Dim SIDFlag3Hardware As Guid = Nodo.Tag.SIDFlag3Hardware

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The third hardware-flag function.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectFlag3Hardware(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the result equals this SIDFlag3Hardware text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDFlag3Hardware.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectFlag3Hardware(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDFlag3Hardware literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDFlag3Hardware.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectFlag3Hardware(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDFlag3Hardware comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDFlag3Hardware.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The shared flag resource again.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' The postazione flag branches follow the same pattern. This one compares
            ' dbo.FNTicketObjectFlag1Postazione with the node's SIDFlag1Postazione.
            Case TipoNodoAlberoStruttura.Flag1Postazione

                ' Organization id for the first workstation flag.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The workstation-flag id, compared with what dbo.FNTicketObjectFlag1Postazione
                ' returns.
                Dim SIDFlag1Postazione As Guid = Nodo.Tag.SIDFlag1Postazione

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The first workstation-flag function with the four key columns.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectFlag1Postazione(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the result equals this SIDFlag1Postazione text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDFlag1Postazione.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectFlag1Postazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDFlag1Postazione literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDFlag1Postazione.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectFlag1Postazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDFlag1Postazione comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDFlag1Postazione.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The shared flag resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Compares dbo.FNTicketObjectFlag2Postazione with the node's SIDFlag2Postazione.
            Case TipoNodoAlberoStruttura.Flag2Postazione

                ' Organization id for the second workstation flag.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The workstation-flag id, compared with what dbo.FNTicketObjectFlag2Postazione
                ' returns.
                Dim SIDFlag2Postazione As Guid = Nodo.Tag.SIDFlag2Postazione

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The second workstation-flag function.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectFlag2Postazione(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the result equals this SIDFlag2Postazione text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDFlag2Postazione.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectFlag2Postazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDFlag2Postazione literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDFlag2Postazione.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectFlag2Postazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDFlag2Postazione comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDFlag2Postazione.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The shared flag resource again.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Compares dbo.FNTicketObjectFlag3Postazione with the node's SIDFlag3Postazione.
            Case TipoNodoAlberoStruttura.Flag3Postazione

                ' Organization id for the third workstation flag.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The workstation-flag id, compared with what dbo.FNTicketObjectFlag3Postazione
                ' returns.
                Dim SIDFlag3Postazione As Guid = Nodo.Tag.SIDFlag3Postazione

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The third workstation-flag function.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectFlag3Postazione(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the result equals this SIDFlag3Postazione text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDFlag3Postazione.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectFlag3Postazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDFlag3Postazione literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDFlag3Postazione.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectFlag3Postazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDFlag3Postazione comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDFlag3Postazione.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The shared flag resource again.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' The enterprise-service flag branches follow the same pattern. This one compares
            ' dbo.FNTicketObjectFlag1ServizioEnterprise with the node's
            ' SIDFlag1ServizioEnterprise.
            Case TipoNodoAlberoStruttura.Flag1ServizioEnterprise

                ' Organization id for the first enterprise-service flag.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The service-flag id, compared with what
                ' dbo.FNTicketObjectFlag1ServizioEnterprise returns.
                Dim SIDFlag1ServizioEnterprise As Guid = Nodo.Tag.SIDFlag1ServizioEnterprise

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The first enterprise-service flag function with the four key columns.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectFlag1ServizioEnterprise(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the result equals this SIDFlag1ServizioEnterprise text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDFlag1ServizioEnterprise.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectFlag1ServizioEnterprise(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDFlag1ServizioEnterprise literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDFlag1ServizioEnterprise.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectFlag1ServizioEnterprise(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDFlag1ServizioEnterprise comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDFlag1ServizioEnterprise.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The shared flag resource, a space and the node text.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Compares dbo.FNTicketObjectFlag2ServizioEnterprise with the node's
            ' SIDFlag2ServizioEnterprise.
            Case TipoNodoAlberoStruttura.Flag2ServizioEnterprise

                ' Organization id for the second enterprise-service flag.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The service-flag id, compared with what
                ' dbo.FNTicketObjectFlag2ServizioEnterprise returns.
                Dim SIDFlag2ServizioEnterprise As Guid = Nodo.Tag.SIDFlag2ServizioEnterprise

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The second enterprise-service flag function.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectFlag2ServizioEnterprise(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the result equals this SIDFlag2ServizioEnterprise text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDFlag2ServizioEnterprise.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectFlag2ServizioEnterprise(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDFlag2ServizioEnterprise literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDFlag2ServizioEnterprise.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectFlag2ServizioEnterprise(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDFlag2ServizioEnterprise comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDFlag2ServizioEnterprise.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The shared flag resource again.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & Nodo.Text

                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

            ' Compares dbo.FNTicketObjectFlag3ServizioEnterprise with the node's
            ' SIDFlag3ServizioEnterprise. This is the last listed node type; anything else
            ' falls through the Select and raises no event.
            Case TipoNodoAlberoStruttura.Flag3ServizioEnterprise

                ' Organization id for the third enterprise-service flag.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' The service-flag id, compared with what
                ' dbo.FNTicketObjectFlag3ServizioEnterprise returns.
                Dim SIDFlag3ServizioEnterprise As Guid = Nodo.Tag.SIDFlag3ServizioEnterprise

                ' Plain Organizzazioni join.
                JoinMieChiamate = " inner join Organizzazioni"
                JoinMieChiamate = JoinMieChiamate & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Organization test first.
                WhereMieChiamate = " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The third enterprise-service flag function.
                WhereMieChiamate = WhereMieChiamate & "  and dbo.FNTicketObjectFlag3ServizioEnterprise(StoricoChiamate.SIDOrganizzazione,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.SIDTipoChiamata,"
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.AnnoRiferimento,"
                ' Kept only when the result equals this SIDFlag3ServizioEnterprise text.
                WhereMieChiamate = WhereMieChiamate & "            StoricoChiamate.NumeroChiamata) = '" & SIDFlag3ServizioEnterprise.ToString & "'"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataChiusura is null"
                WhereMieChiamate = WhereMieChiamate & "  and StoricoChiamate.DataAnnullamento is null"

                JoinGruppiDiLavoro = " inner join Organizzazioni"
                JoinGruppiDiLavoro = JoinGruppiDiLavoro & "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Group-list organization test.
                WhereGruppiDiLavoro = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same function on the group view.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and dbo.FNTicketObjectFlag3ServizioEnterprise(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                ' Same SIDFlag3ServizioEnterprise literal.
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDFlag3ServizioEnterprise.ToString & "'"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataChiusura is null"
                WhereGruppiDiLavoro = WhereGruppiDiLavoro & "  and VWListOfTicketsAssignedToMyGroups.DataAnnullamento is null"

                JoinSoloInvio = " inner join Organizzazioni"
                JoinSoloInvio = JoinSoloInvio & "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' Third-list organization test.
                WhereSoloInvio = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same function on VWListOfTicketsAssignedToMe.
                WhereSoloInvio = WhereSoloInvio & "  and dbo.FNTicketObjectFlag3ServizioEnterprise(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                ' Same SIDFlag3ServizioEnterprise comparison.
                WhereSoloInvio = WhereSoloInvio & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDFlag3ServizioEnterprise.ToString & "'"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataChiusura is null"
                WhereSoloInvio = WhereSoloInvio & "  and VWListOfTicketsAssignedToMe.DataAnnullamento is null"

                ' The shared flag resource, used here for the last time in the Select.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & Nodo.Text

                ' The final RaiseEvent of the method. After it, control leaves the Select and the
                ' method returns with no further work.
                RaiseEvent RichiestaQueryChiamateAperte350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, Enterprise, ColonneBaseSoloInvio, JoinMieChiamate, WhereMieChiamate, ColonneBaseGruppiDiLavoro, JoinGruppiDiLavoro, WhereGruppiDiLavoro, ColonneBaseMieChiamate, JoinSoloInvio, WhereSoloInvio, Titolo)

        End Select

    End Sub

End Class

' Builds, for the node selected in the Albero tree, the from, join and where text of three queries
' that list closed or cancelled tickets, and passes them to the host through an event instead of
' running them. EnumeraChiamateChiuse351 reads the connection data and node kind from the node's
' late-bound Tag, asks for confirmation and an optional opening-date range, then lets one Select
' Case branch write the joins and filters for the full history table, the user's-groups view and
' the user's view. The date bounds are built once into a single string that each branch appends
' last to its three where clauses. Handled branches finish in SegnalaChiamateChiuse, which picks
' the 350 or 351 event from the database version; declining a prompt or choosing a folder-like
' node ends the call with nothing raised.
Imports Microsoft.Win32
Imports System.ServiceProcess
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports LanleRix.Classi
Imports System.Data.SqlClient
Imports LanleRix.FunzioniGrafiche
Imports LanleRix.News
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Shows the closed-or-cancelled ticket list for the selected tree node. It asks for
    ''' confirmation, then for an optional start and end opening date. It then builds
    ''' from/join/where fragments for the full history, the user's-groups view and the user's view,
    ''' and raises RichiestaQueryChiamateChiuse351 (350 for a 3.5.0 database) once. Declining or cancelling any prompt, or a
    ''' node kind without a list, ends silently with no event.
    ''' </summary>
    Public Sub EnumeraChiamateChiuse351()
        ' One dialog instance serves both the start-date and the end-date prompts.
        Using f As FormInserimentoData = New FormInserimentoData

        ' Date is a value type and cannot hold Nothing, so "no start date" is marked with the
        ' DATA_DUMMY sentinel instead of a null, and the value is tested against it after the
        ' dialog returns.
        Dim data_dal As Date
        ' The end date follows the same sentinel rule; it first gets a value only after the
        ' start-date dialog has returned True, so no path reads it before that point.
        Dim data_al As Date
        ' Year text for the ODBC date escape, four characters wide; it holds the start year while
        ' the lower bound is built and the end year afterwards.
        Dim annoCampoDal As String = ""
        ' Month text, two characters wide, because the escape expects a fixed yyyy-mm-dd layout; a
        ' month from 1 to 9 gains a leading zero.
        Dim meseCampoDal As String = ""
        ' Day text, two characters wide; like the year and month it is overwritten for the end
        ' date, so it is meaningful only right after the Right calls that set it.
        Dim giornoCampoDal As String = ""
        ' This string starts empty, so appending it to a where clause changes nothing when the
        ' user picks neither date.
        Dim strCondizioneCampoDalData As String = ""
        ' Server name taken from the node's Tag and handed to the host as the first event
        ' argument; no connection is opened in this method.
        Dim strNomeServer As String
        ' Database name from the Tag, sent beside the server name so the host knows where the
        ' fragments are meant to run.
        Dim strNomeDataBase As String
        ' Database version from the Tag; SegnalaChiamateChiuse compares it with 3.5.0 to choose
        ' which of the two events to raise.
        Dim versioneDataBase As Version
        ' Node kind that the Select Case dispatches on; the initial 0 is replaced by the Tag value
        ' before any test reads it.
        Dim TipoNodo As TipoNodoAlberoStruttura = 0
        ' Selected tree node; its Tag supplies the ids used in the filters and its Text is
        ' appended to the window title in the filtered branches.
        Dim nodo As New TreeNode
        ' Window title, the last event argument; only branches that raise the event assign it, so
        ' the folder branches leave it unset.
        Dim titoloMaschera As String
        ' This flag stays False for every node kind except the accessory-service branch. It is
        ' passed to the host in every RaiseEvent.
        Dim condizione_addizionale As Boolean = False
        ' From fragment of the history query; it is set once before the prompts and sent unchanged
        ' by every branch that raises the event.
        Dim sSQLInizioSelect As String = ""
        ' History join text; every handled branch assigns it, starting with the Organizzazioni
        ' join, so the host does not receive it empty when an event is raised.
        Dim sSQLInnerJoin As String = ""
        ' History where text; handled branches start it with " where", so the host gets a complete
        ' clause rather than loose conditions.
        Dim sSQLWhere As String = ""
        ' From fragment of the group-view query, fixed in the same way as the history one.
        Dim sSQLMyGroupInizioSelect As String = ""
        ' Group-view join text; its ON clauses must name VWListOfTicketsAssignedToMyGroups, since
        ' the view takes the place of StoricoChiamate in that query.
        Dim sSQLMyGroupInnerJoin As String = ""
        ' Group-view where text, holding the same logical conditions as the history where of the
        ' same branch.
        Dim sSQLMyGroupWhere As String = ""
        ' From fragment of the personal-view query, fixed once like the other two.
        Dim sSQLToMeInizioSelect As String = ""
        ' Personal-view join text, qualified with VWListOfTicketsAssignedToMe in its ON clauses.
        Dim sSQLToMeInnerJoin As String = ""
        ' Personal-view where text; it ends with the same date-bound string as the other two
        ' clauses.
        Dim sSQLToMeWhere As String = ""
        Dim sOrderBy As String

        ' A node must be selected in Albero. With none, SelectedNode is Nothing and the next line
        ' throws before any prompt is shown.
        nodo = Albero.SelectedNode
        ' Tag is declared as Object, so these reads are late bound. Member names must match the
        ' Tag object's properties exactly; a Tag without one of them fails at run time with
        ' MissingMemberException, not at compile time. These reads run before the confirmation
        ' prompt, even if the user then answers No.
        TipoNodo = nodo.Tag.TipoNodo
        ' Assigning the late-bound result to a String converts it; if the Tag property returns
        ' Nothing, the variable stays Nothing and is passed on that way.
        strNomeServer = nodo.Tag.NomeServer
        ' Same late-bound read and conversion for the database name.
        strNomeDataBase = nodo.Tag.NomeDataBase
        ' The Tag must return a Version or Nothing here; another type fails the conversion at this
        ' point, before the user sees any prompt.
        versioneDataBase = nodo.Tag.VersioneDataBase

        ' Only the from part of each query is fixed here. The joins and where text are filled in
        ' per node kind below, and the pieces go to the host separately. Every fragment starts
        ' with a space so the host can join them without running keywords together.
        sSQLInizioSelect = " from StoricoChiamate"

        sOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione," & _
            "   StoricoChiamate.AnnoRiferimento," & _
            "   StoricoChiamate.NumeroChiamata"

        ' This is the second query set: the same closed-ticket filter over the view of tickets
        ' assigned to the user's groups. Every branch below must build a join and a where clause
        ' for it, naming the view instead of StoricoChiamate.
        sSQLMyGroupInizioSelect = " from VWListOfTicketsAssignedToMyGroups"

        sOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione," & _
            "   VWListOfTicketsAssignedToMyGroups.AnnoRiferimento," & _
            "   VWListOfTicketsAssignedToMyGroups.NumeroChiamata"

        ' This is the third query set, over the view of tickets assigned to the user. Its columns
        ' carry the same names as in StoricoChiamate, so each branch mirrors the history filter
        ' with the view name swapped in.
        sSQLToMeInizioSelect = " from VWListOfTicketsAssignedToMe"

        sOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione," & _
            "   VWListOfTicketsAssignedToMe.AnnoRiferimento," & _
            "   VWListOfTicketsAssignedToMe.NumeroChiamata"

        ' The confirmation comes before the date prompts. Answering No ends the method with
        ' nothing raised. The message joins two resource strings with ". ".
        If _
            MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & _
            ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
            My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Richiesta data inizio e data fine
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            data_dal = DATA_DUMMY

            ' If the start-date dialog returns False, nothing else runs: no end date is asked and
            ' no event is raised, so no list appears. Only a True result with DATA_DUMMY left in
            ' place means "no lower bound".
            If f.ShowDialogConDati(My.Resources.Data_iniziale, _
                                   DateTimePickerFormat.Custom, _
                                   FormatoDataBreve_internal, _
                                   "", _
                                   data_dal) Then
                ' DATA_DUMMY is set just before the dialog and serves as the "no date" marker. If
                ' the value still equals it afterwards, no lower bound is added and the list has
                ' no start limit.
                If data_dal <> DATA_DUMMY Then
                    ' Strings.Right keeps the last four characters, so a year that already has
                    ' four digits passes through unchanged; the zeros matter only for years below
                    ' 1000, such as 45 becoming "0045".
                    annoCampoDal = Strings.Right("0000" & data_dal.Year, 4)
                    ' Date.Month lies between 1 and 12, so two characters suffice; a month of 7
                    ' becomes "07".
                    meseCampoDal = Strings.Right("00" & data_dal.Month, 2)
                    ' Date.Day lies between 1 and 31; Right("00" & 5, 2) gives "05", and a
                    ' two-digit day like 28 is kept as "28".
                    giornoCampoDal = Strings.Right("00" & data_dal.Day, 2)

                    ' This builds an ODBC date escape, which SQL Server reads the same way
                    ' whatever the server's language or date-format settings. Each part is
                    ' left-padded and cut to a fixed width: Right("0000" & 987, 4) gives "0987",
                    ' Right("00" & 3, 2) gives "03", and Right("00" & 12, 2) gives "12". The
                    ' clause starts with " and" so it can follow any where text.
                    strCondizioneCampoDalData = strCondizioneCampoDalData & " and DataApertura >= { d '" & _
                        annoCampoDal & "-" & _
                        meseCampoDal & "-" & _
                        giornoCampoDal & "' }"
                End If

                ' data_al gets its own DATA_DUMMY preset, so the "no date" test for the end works
                ' on its own whatever happened with the start. The same form instance f is reused
                ' for the second prompt.
                data_al = DATA_DUMMY

                ' The same rule holds for the end date. A False result drops the whole request
                ' even when a start date was already chosen, because the Select Case and every
                ' RaiseEvent sit inside this If.
                If f.ShowDialogConDati(My.Resources.Data_finale, _
                                       DateTimePickerFormat.Custom, _
                                       FormatoDataBreve_internal, _
                                       "", _
                                       data_al) Then
                    ' An end date equal to DATA_DUMMY leaves the range open at the top. The start
                    ' and end are independent, so both, either or neither may be set. If the end
                    ' comes before the start, the two bounds together match no row and the lists
                    ' come back empty.
                    If data_al <> DATA_DUMMY Then
                        ' The *CampoDal variables are reused for the end date. Their start-date
                        ' values were already copied into strCondizioneCampoDalData, so
                        ' overwriting them here loses nothing.
                        annoCampoDal = Strings.Right("0000" & data_al.Year, 4)
                        ' Same two-character rule for the end month; Right("00" & 11, 2) gives
                        ' "11", and a month of 4 gives "04".
                        meseCampoDal = Strings.Right("00" & data_al.Month, 2)
                        ' End day padded the same way; Right("00" & 30, 2) takes "30" from "0030",
                        ' and a day of 9 becomes "09".
                        giornoCampoDal = Strings.Right("00" & data_al.Day, 2)

                        ' The upper bound is < the day after the escaped value, so the whole end day
                        ' is kept. Both bounds build up in one string, lower bound first, and that
                        ' string is appended unchanged to every where clause below.
                        strCondizioneCampoDalData = strCondizioneCampoDalData & " and DataApertura < dateadd(day, 1, { d '" & _
                            annoCampoDal & "-" & _
                            meseCampoDal & "-" & _
                            giornoCampoDal & "' })"
                    End If

                    ' This dispatches on the kind of tree node. Each handled kind builds three
                    ' where clauses with the same logical filter, one per query set, and raises
                    ' the event once. Grouping kinds leave through Exit Select, and unlisted kinds
                    ' fall to Case Else, so in both cases no list is requested.
                    Select Case TipoNodo
                        ' Root and total nodes get no organisation filter. The lists cover every
                        ' organisation, limited only by the closed-or-cancelled test and the
                        ' dates.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaRadice, _
                             TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTotaleTickets, _
                             TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTotaleChiamate, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy
                            ' Organizzazioni is joined in every branch. As an inner join, it
                            ' leaves out of all three lists any ticket whose SIDOrganizzazione has
                            ' no row there.
                            sSQLInnerJoin = " inner join Organizzazioni"
                            ' The ON clause matches on SIDOrganizzazione alone, so a ticket
                            ' appears once for each Organizzazioni row carrying its organisation
                            ' id.
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' The parentheses are required. The closed-or-cancelled test is an OR,
                            ' and in SQL AND binds tighter than OR. Without them, the date bounds
                            ' appended next would apply only to the cancelled half. In the
                            ' branches with node filters, any closed ticket could also slip past
                            ' those filters. A ticket counts when either date is set.
                            sSQLWhere = " where (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            ' DataApertura carries no table or view name in the date string,
                            ' unlike the other columns in these clauses; that is what lets one
                            ' string serve the history table and both views.
                            sSQLWhere &= strCondizioneCampoDalData

                            ' The group view gets its own Organizzazioni join, written against the
                            ' view's column, because the history fragment names StoricoChiamate
                            ' and would not fit that query.
                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            ' The view must expose SIDOrganizzazione for this ON clause to
                            ' resolve.
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' The group view uses the same parenthesised closed-or-cancelled test,
                            ' for the same reason: every condition appended after it joins with
                            ' AND.
                            sSQLMyGroupWhere = " where (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            ' The same date string as in the history clause, so a range chosen
                            ' once limits the three lists alike.
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            ' Third copy of the Organizzazioni join, for the personal view.
                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            ' The personal view's own SIDOrganizzazione links it to
                            ' Organizzazioni, as in the other two joins.
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' The personal view repeats the same test. All three where clauses
                            ' must describe the same set of tickets, differing only in the table
                            ' or view they read.
                            sSQLToMeWhere = " where (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            ' The global clauses contain no node condition, only the status test
                            ' and the optional dates, so these lists span every organisation that
                            ' has a row in Organizzazioni.
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' The title for the global list has no node text appended, unlike the
                            ' filtered branches below.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_globale

                            ' Every branch passes the same fifteen arguments: the connection data,
                            ' the accessory flag, from/join/where for history, group view and
                            ' personal view, and then the title. RaiseEvent does nothing when no
                            ' handler is attached, so this control never runs the query itself.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' Asset root and total nodes have no ticket scope. They raise nothing,
                        ' even though the user already went through the confirmation and both date
                        ' dialogs.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaRadiceAsset, _
                             TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTotaleAsset
                            ' Exit Select jumps to End Select; the enclosing If blocks then end
                            ' and End Using disposes the date form, so the method returns with no
                            ' event raised.
                            Exit Select

                        ' An organisation node limits all three lists to that organisation's
                        ' tickets. The Tag value must be a Guid, or the assignment fails at run
                        ' time.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaOrganizzazione
                            ' Late-bound read converted to Guid on assignment. Variables declared
                            ' inside a Case block are scoped to that block, which is why each
                            ' branch can declare its own sidOrganizzazione without a clash.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione

                            ' The join matches the global branch; the organisation node differs
                            ' from it only in the where text.
                            sSQLInnerJoin = " inner join Organizzazioni"
                            ' Same ON condition as the global branch.
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' Here the status test opens the clause and the organisation test
                            ' follows; in most other branches the order is reversed, which changes
                            ' nothing since the conditions are joined by AND.
                            sSQLWhere = " where (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            ' Guid.ToString gives the 36-character hyphenated form. The single
                            ' quotes make it a string literal for the server to compare with the
                            ' column.
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' The date string is appended after the organisation test, keeping it
                            ' the last part of the clause.
                            sSQLWhere &= strCondizioneCampoDalData

                            ' Group-view join for the organisation node, same shape as the history
                            ' join.
                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            ' Group-view ON clause on the view's SIDOrganizzazione, mirroring the
                            ' history join.
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' The group-view clause also opens with the parenthesised status test,
                            ' in the same order as the history clause of this branch.
                            sSQLMyGroupWhere = " where (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            ' The group view gets the same organisation filter, written against
                            ' the view's own SIDOrganizzazione column.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "   and VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Same shared date string for the group view.
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            ' Personal-view copy of the Organizzazioni join for the organisation
                            ' node.
                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' Personal-view status test, opening its clause as in the other two.
                            sSQLToMeWhere = " where (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            ' The two spaces before "and" are plain whitespace in the SQL text and
                            ' do not affect the filter.
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Date bounds appended last to the personal clause too.
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Filtered branches append the node text to the title after one space,
                            ' so the window names the item that was picked.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_organizzazione & " " & nodo.Text

                            ' The event is raised once for this node; after it control reaches End
                            ' Select and leaves through End Using, which disposes the date form.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A service-group node is matched through a database function, not a
                        ' column. The function receives the ticket key (organisation, ticket type,
                        ' year, number), and its result is compared with the node's group GUID.
                        ' The organisation test narrows the same set.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaGruppoDiServizi
                            ' Organisation id for the where clauses of this branch; the Tag of a
                            ' service-group node must expose SIDOrganizzazione as well as
                            ' SIDGruppoDiServizi.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Service-group id that the database function's result is compared
                            ' with; a Tag without this member fails at run time with
                            ' MissingMemberException.
                            Dim sidGruppoDiServizi As Guid = nodo.Tag.SIDGruppoDiServizi

                            ' Plain Organizzazioni join; the service-group test needs no extra
                            ' table because the function performs the lookup.
                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' The organisation test opens this clause; the function test and the
                            ' status test follow, all joined by AND.
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' The function call is spread over four string pieces. The closing
                            ' parenthesis and the comparison sit on the fourth, so adding or
                            ' removing an argument means editing that last piece as well.
                            sSQLWhere &= "  and dbo.FNTicketObjectGruppoDiServizi(StoricoChiamate.SIDOrganizzazione,"
                            ' Second argument, the ticket type; the function receives the
                            ' four-part ticket key in the order organisation, type, year, number.
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            ' Third argument, the reference year of the ticket.
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' The comparison with the quoted group id follows the closing
                            ' parenthesis; where the function yields NULL the comparison is not
                            ' true, so that ticket is left out.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidGruppoDiServizi.ToString & "'"
                            ' The status test comes after the node filter; its parentheses keep
                            ' the OR from spreading to the earlier conditions.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            ' Date bounds appended as the last piece of the history clause.
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            ' Group-view ON clause, identical in shape to the history join.
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' The same function is called with the group view's key columns, so
                            ' the view must expose SIDTipoChiamata, AnnoRiferimento and
                            ' NumeroChiamata.
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' The group-view call passes the view's own columns, so the function
                            ' is evaluated on the view's ticket key rather than on
                            ' StoricoChiamate.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectGruppoDiServizi(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            ' The same service-group id is compared in the group view as in the
                            ' history clause.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidGruppoDiServizi.ToString & "'"
                            ' Group-view status test, wrapped in parentheses like the other
                            ' copies.
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            ' Shared date string appended to the group-view clause.
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' This is the personal-view copy of the service-group filter. Keep the
                            ' function name and argument order identical across the three clauses.
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view function call, with the view's organisation column as
                            ' first argument.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectGruppoDiServizi(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            ' The personal clause compares with the same service-group id.
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidGruppoDiServizi.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            ' Date bounds close the personal clause.
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' The service-group title uses its own resource followed by the node
                            ' text.
                            titoloMaschera = My.Resources.Elenco_ticket_chiusi_per_gruppo_di_servizi_enterprise & " " & nodo.Text

                            ' Raised once with the three sets built for the service group, then
                            ' control leaves the Select Case.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' Enterprise-service nodes match the ticket's SIDOggetto directly against
                        ' the service GUID, with no lookup function.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaServizioEnterprise
                            ' Organisation id that scopes the three clauses of this branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Service id compared directly with SIDOggetto; it must convert to
                            ' Guid or the assignment fails at run time.
                            Dim sidServizioEnterprise As Guid = nodo.Tag.SIDServizioEnterprise

                            ' Only the Organizzazioni join is needed, since SIDOggetto is a column
                            ' of the ticket source itself.
                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' Organisation test first; the SIDOggetto and status tests follow in
                            ' the same AND chain.
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' SIDOggetto is compared with the node's service id within the node's
                            ' organisation.
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDOggetto = '" & sidServizioEnterprise.ToString & "'"
                            ' Status test in parentheses, appended after the SIDOggetto condition.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            ' Date bounds close the history clause.
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view SIDOggetto test, written against the view's own column,
                            ' so the view must expose SIDOggetto.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDOggetto = '" & sidServizioEnterprise.ToString & "'"
                            ' Group-view status test.
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            ' Date string appended to the group-view clause.
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view SIDOggetto test with the same quoted service id.
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDOggetto = '" & sidServizioEnterprise.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            ' Dates appended last to the personal clause.
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the enterprise-service resource plus the node text after
                            ' one space.
                            titoloMaschera = My.Resources.Elenco_ticket_chiusi_per_servizio_enterprise & " " & nodo.Text

                            ' Raised once for the enterprise-service node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' Area nodes find the ticket's area through FNTicketObjectPositionArea.
                        ' The region branch uses the same function inside its join.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaArea
                            ' Organisation id for the three where clauses.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Area id compared with the result of FNTicketObjectPositionArea.
                            Dim sidArea As Guid = nodo.Tag.SIDArea

                            ' Area scope is tested in the where clause, so only the Organizzazioni
                            ' join is needed here, unlike the region branch that moves the same
                            ' function into a join condition.
                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' The area function is called per row with the ticket key; its
                            ' argument order matches the other function calls in this method.
                            sSQLWhere &= "  and dbo.FNTicketObjectPositionArea(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Closing parenthesis ends the arguments; a ticket whose function
                            ' result is NULL or another area is excluded.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidArea.ToString & "'"
                            ' Status test appended after the area test.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            ' Date string last, as in every clause.
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view call on the view's key columns.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectPositionArea(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            ' Same area id for the group view.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidArea.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view call on the view's key columns.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectPositionArea(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            ' Same area id for the personal view.
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidArea.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the per-area resource followed by the node text.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_area & " " & nodo.Text

                            ' Raised once for the area node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' Site nodes follow the area pattern, with FNTicketObjectPositionSito and
                        ' the site GUID from the Tag.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaSito
                            ' Organisation id for this branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Site id; the Tag of a site node must expose SIDSito for this
                            ' late-bound read.
                            Dim sidSito As Guid = nodo.Tag.SIDSito

                            ' Only the Organizzazioni join; the site comes from the function in
                            ' the where text.
                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Same four-argument call shape as the area branch, with the site
                            ' function.
                            sSQLWhere &= "  and dbo.FNTicketObjectPositionSito(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' The site id closes the comparison; tickets whose function result
                            ' differs or is NULL are dropped.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidSito.ToString & "'"
                            ' Status test appended after the site test.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view site call on the view's columns.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectPositionSito(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            ' Same site id in the group clause.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidSito.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view site call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectPositionSito(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            ' Same site id in the personal clause.
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidSito.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the per-site resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_sito & " " & nodo.Text

                            ' Raised once for the site node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' Building nodes follow the same pattern, with
                        ' FNTicketObjectPositionBuilding and the building GUID.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaBuilding
                            ' Organisation id for this branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Building id from the Tag member SIDBuilding.
                            Dim sidBuilding As Guid = nodo.Tag.SIDBuilding

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Building function called on the ticket key of the history table.
                            sSQLWhere &= "  and dbo.FNTicketObjectPositionBuilding(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the quoted building id.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidBuilding.ToString & "'"
                            ' Status test appended.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view building call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectPositionBuilding(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            ' Same building id for the group view.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidBuilding.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view building call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectPositionBuilding(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            ' Same building id for the personal view.
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidBuilding.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the per-building resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_building & " " & nodo.Text

                            ' Raised once for the building node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' Floor nodes follow the same pattern, with FNTicketObjectPositionPiano
                        ' and the floor GUID.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaPiano
                            ' Organisation id for this branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Floor id from the Tag member SIDPiano.
                            Dim sidPiano As Guid = nodo.Tag.SIDPiano

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Floor function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectPositionPiano(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the quoted floor id.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidPiano.ToString & "'"
                            ' Status test appended.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view floor call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectPositionPiano(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            ' Same floor id for the group view.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidPiano.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view floor call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectPositionPiano(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            ' Same floor id for the personal view.
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidPiano.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the per-floor resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_piano & " " & nodo.Text

                            ' Raised once for the floor node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' Room nodes use FNTicketObjectPositionRoom with the room GUID from the
                        ' Tag. The fixed entrance and exit rooms further down use the same
                        ' function.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaRoom
                            ' Organisation id for this branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Room id from the Tag member SIDRoom; the entrance and exit nodes use
                            ' constants instead.
                            Dim sidRoom As Guid = nodo.Tag.SIDRoom

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Room function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectPositionRoom(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the room id read from the node.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidRoom.ToString & "'"
                            ' Status test appended.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view room call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            ' Same room id for the group view.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidRoom.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view room call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            ' Same room id for the personal view.
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidRoom.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the per-room resource, shared with the entrance and exit
                            ' nodes.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_room & " " & nodo.Text

                            ' Raised once for the room node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' Workstation nodes use FNTicketObjectPositionPostazione with the
                        ' workstation GUID. The load and unload nodes use the same function with
                        ' fixed ids.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaPostazione
                            ' Organisation id for this branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Workstation id from the Tag member SIDPostazione.
                            Dim sidPostazione As Guid = nodo.Tag.SIDPostazione

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Workstation function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectPositionPostazione(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the workstation id from the node.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidPostazione.ToString & "'"
                            ' Status test appended.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view workstation call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            ' Same workstation id for the group view.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidPostazione.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view workstation call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            ' Same workstation id for the personal view.
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidPostazione.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the per-workstation resource, also used by the load and
                            ' unload nodes.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_postazione & " " & nodo.Text

                            ' Raised once for the workstation node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A load-workstation node carries only the organisation in its Tag. The
                        ' target is the constant GUID_POSTAZIONE_CARICO, so every such node in the
                        ' same organisation lists the same tickets. The same postazione function
                        ' as ordinary workstation nodes decides the match.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaPostazioneCarico
                            ' Only the organisation comes from the Tag; the workstation id is a
                            ' constant, so this node's Tag needs no SIDPostazione member.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Same workstation function as for ordinary workstation nodes.
                            sSQLWhere &= "  and dbo.FNTicketObjectPositionPostazione(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' This compares against the fixed load-workstation id instead of a
                            ' value from the node.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                            ' Status test appended after the constant comparison.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            ' Date string last.
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            ' Group-view comparison with the same constant.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                            ' Group-view status test.
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            ' Personal-view comparison with the same constant.
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            ' Date bounds close the personal clause.
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' The title reuses the per-workstation resource, so load and unload
                            ' lists are told apart only by the node text.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_postazione & " " & nodo.Text

                            ' Raised once for the load-workstation node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' An unload-workstation node follows the load pattern with the constant
                        ' GUID_POSTAZIONE_SCARICO_250. Its Tag supplies only the organisation.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaPostazioneScarico
                            ' Only the organisation is read from the Tag for an unload node.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Same workstation function, compared below with the unload constant.
                            sSQLWhere &= "  and dbo.FNTicketObjectPositionPostazione(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' This compares against the fixed unload-workstation id through the
                            ' same postazione function.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            ' Status test appended.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            ' Date string last.
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            ' Group-view comparison with the unload constant.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            ' Personal-view comparison with the unload constant.
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Same per-workstation title resource as the load node.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_postazione & " " & nodo.Text

                            ' Raised once for the unload-workstation node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' The load/unload folder and the workstation-type folder raise nothing.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaPostazioniCaricoScarico, _
                             TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipiPostazione
                            ' Exit Select for the folder kinds; no fragments are built and no
                            ' event is raised.
                            Exit Select

                        ' Hardware nodes match the ticket's SIDOggetto directly against the
                        ' hardware GUID, like enterprise services.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaHardware
                            ' Organisation id for this branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Hardware id compared directly with SIDOggetto, as for enterprise
                            ' services.
                            Dim sidHardware As Guid = nodo.Tag.SIDHardware

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' Organisation test opens the clause.
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDOggetto = '" & sidHardware.ToString & "'"
                            ' Status test after the SIDOggetto condition.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            ' Date string last.
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view SIDOggetto test with the hardware id.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDOggetto = '" & sidHardware.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view SIDOggetto test with the hardware id.
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDOggetto = '" & sidHardware.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the per-hardware resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_oggetto_hardware & " " & nodo.Text

                            ' Raised once for the hardware node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' Software, licence and accessory nodes have no ticket filter here and
                        ' raise nothing.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaSoftware, _
                             TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaLicenzaSoftware, _
                             TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaAccessorio
                            ' Exit Select for software, licence and accessory nodes; the date form
                            ' is still disposed on the way out.
                            Exit Select

                        ' An entrance-room node matches tickets whose room, from
                        ' FNTicketObjectPositionRoom, equals the constant GUID_ROOM_INGRESSO. Its
                        ' Tag supplies only the organisation.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaRoomIngresso
                            ' Only the organisation is read from the Tag; the room is the entrance
                            ' constant.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Room function, as used for ordinary room nodes.
                            sSQLWhere &= "  and dbo.FNTicketObjectPositionRoom(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' This compares against the fixed entrance-room id, not against a room
                            ' read from the node.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & GUID_ROOM_INGRESSO.ToString & "'"
                            ' Status test after the constant comparison.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            ' Date string last.
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            ' Group-view comparison with the entrance constant.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & GUID_ROOM_INGRESSO.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            ' Personal-view comparison with the entrance constant.
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & GUID_ROOM_INGRESSO.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Per-room title resource; only the node text tells this list from
                            ' other room lists.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_room & " " & nodo.Text

                            ' Raised once for the entrance-room node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' An exit-room node is the same as the entrance room but compares with
                        ' GUID_ROOM_USCITA. The title reuses the per-room resource.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaRoomUscita
                            ' Only the organisation is read from the Tag for an exit-room node.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Room function again, compared below with the exit constant.
                            sSQLWhere &= "  and dbo.FNTicketObjectPositionRoom(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' This compares against the fixed exit-room id through the room
                            ' function.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & GUID_ROOM_USCITA.ToString & "'"
                            ' Status test appended.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            ' Date string last.
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            ' Group-view comparison with the exit constant.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & GUID_ROOM_USCITA.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            ' Personal-view comparison with the exit constant.
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & GUID_ROOM_USCITA.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Same per-room title resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_room & " " & nodo.Text

                            ' Raised once for the exit-room node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' The combined entrance/exit folder raises nothing; only its two child
                        ' kinds produce a list.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaRoomIngressoUscita
                            ' Exit Select; the folder itself produces no list.
                            Exit Select

                        ' A macro organisation spans several organisations, so its scope comes
                        ' from the component tables rather than from a single organisation id.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaMacroOrganizzazione
                            ' Organisation id read from the Tag; the clauses filter on the macro
                            ' organisation instead, but the late-bound read still runs, so the Tag
                            ' must expose this member.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Macro-organisation id, the value the three where clauses compare.
                            Dim sidMacroOrganizzazione As Guid = nodo.Tag.SIDMacroOrganizzazione

                            ' A macro-organisation node reaches its tickets through two joins: the
                            ' ticket's organisation must appear among the macro organisation's
                            ' components. A ticket is listed once for each component row that
                            ' links its organisation to this macro organisation. Organisations
                            ' with no component row contribute nothing.
                            sSQLInnerJoin = " inner join Organizzazioni"
                            ' ON clause of the Organizzazioni join, common to every handled
                            ' branch.
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' Component table linking organisations to macro organisations.
                            sSQLInnerJoin &= " inner join QueryRentadorMacroOrganizzazioniComponenti"
                            ' A ticket meets component rows through its organisation; an
                            ' organisation listed under two macro organisations yields two joined
                            ' rows, of which the where clause keeps the one for the selected
                            ' macro.
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione"
                            ' Joins the macro-organisation table that the where clause filters on.
                            sSQLInnerJoin &= " inner join QueryRentadorMacroOrganizzazioni"
                            ' Links each component row to its macro organisation. Example: macro M
                            ' with components A and B; a ticket of A joins the (A, M) row and is
                            ' kept, a ticket of C joins nothing and is dropped.
                            sSQLInnerJoin &= "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione"
                            ' The filter is on the macro organisation only. The SIDOrganizzazione
                            ' read from the Tag plays no part, so tickets from every member
                            ' organisation are included.
                            sSQLWhere = " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" & sidMacroOrganizzazione.ToString & "'"
                            ' Status test after the macro filter.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            ' Date string last.
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' The group view uses the same two-step join through
                            ' QueryRentadorMacroOrganizzazioniComponenti, starting from the view's
                            ' SIDOrganizzazione.
                            sSQLMyGroupInnerJoin &= " inner join QueryRentadorMacroOrganizzazioniComponenti"
                            ' The group view reaches the components from its own
                            ' SIDOrganizzazione.
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione"
                            sSQLMyGroupInnerJoin &= " inner join QueryRentadorMacroOrganizzazioni"
                            ' Links the group view's component rows to the macro table.
                            sSQLMyGroupInnerJoin &= "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione"
                            ' Same macro id for the group view.
                            sSQLMyGroupWhere = " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" & sidMacroOrganizzazione.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' The personal view repeats the macro-organisation join chain. All
                            ' three join fragments must keep the same table names, because the
                            ' where clauses refer to QueryRentadorMacroOrganizzazioni directly.
                            sSQLToMeInnerJoin &= " inner join QueryRentadorMacroOrganizzazioniComponenti"
                            ' Personal view reaches the components from its own SIDOrganizzazione.
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione"
                            sSQLToMeInnerJoin &= " inner join QueryRentadorMacroOrganizzazioni"
                            ' Links the personal view's component rows to the macro table.
                            sSQLToMeInnerJoin &= "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione"
                            ' Same macro id for the personal view.
                            sSQLToMeWhere = " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" & sidMacroOrganizzazione.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the macro-organisation resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_macro_organizzazione & " " & nodo.Text

                            ' Raised once for the macro-organisation node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A region groups organisation areas. Its scope is resolved in the join
                        ' below, not in the where clause.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaRegione
                            ' Organisation id read from the Tag; region scope comes from the
                            ' joins, but the read still runs, so the member must exist on the Tag.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Region id, compared in the where clause.
                            Dim sidRegione As Guid = nodo.Tag.SIDRegione

                            ' A region is made of (organisation, area) pairs. A ticket joins a
                            ' component row only when its organisation matches and
                            ' FNTicketObjectPositionArea for the ticket returns that row's area.
                            ' Tickets whose area is not among the region's components drop out. A
                            ' ticket matching several component rows of the region is listed once
                            ' per row.
                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' Component table holding the region's organisation and area pairs.
                            sSQLInnerJoin &= " inner join QueryRentadorRegioniComponenti"
                            ' The opening parenthesis here closes only after the function
                            ' comparison on the SIDArea line. Both conditions form one ON clause,
                            ' and the next inner join follows outside it.
                            sSQLInnerJoin &= "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione"
                            ' The area function is evaluated inside the ON clause for each
                            ' candidate component row.
                            sSQLInnerJoin &= "   and dbo.FNTicketObjectPositionArea(StoricoChiamate.SIDOrganizzazione,"
                            ' Ticket type, second function argument.
                            sSQLInnerJoin &= "             StoricoChiamate.SIDTipoChiamata,"
                            sSQLInnerJoin &= "             StoricoChiamate.AnnoRiferimento,"
                            ' Function result compared with the component's area. Example: region
                            ' R with components (A, X) and (B, Y); a ticket of A in area X joins
                            ' the first row, a ticket of A in area Y matches neither row and drops
                            ' out.
                            sSQLInnerJoin &= "             StoricoChiamate.NumeroChiamata) = QueryRentadorRegioniComponenti.SIDArea)"
                            ' Joins the region table the where clause filters on.
                            sSQLInnerJoin &= " inner join QueryRentadorRegioni"
                            ' Links component rows to their region.
                            sSQLInnerJoin &= "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione"
                            ' Region scope comes entirely from the joins, so the where clause
                            ' tests only the region id, the closed-or-cancelled state and the
                            ' dates.
                            sSQLWhere = " where QueryRentadorRegioni.SIDRegione = '" & sidRegione.ToString & "'"
                            ' Status test after the region filter.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            ' Date string last.
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupInnerJoin &= " inner join QueryRentadorRegioniComponenti"
                            ' The group view builds the same compound ON clause. It calls the area
                            ' function with the view's own key columns, so the view must expose
                            ' SIDTipoChiamata, AnnoRiferimento and NumeroChiamata.
                            sSQLMyGroupInnerJoin &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione"
                            ' Group-view area call inside its join condition.
                            sSQLMyGroupInnerJoin &= "   and dbo.FNTicketObjectPositionArea(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupInnerJoin &= "             VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupInnerJoin &= "             VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            ' Closes the group view's compound ON condition.
                            sSQLMyGroupInnerJoin &= "             VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = QueryRentadorRegioniComponenti.SIDArea)"
                            sSQLMyGroupInnerJoin &= " inner join QueryRentadorRegioni"
                            sSQLMyGroupInnerJoin &= "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione"
                            ' Same region id for the group view.
                            sSQLMyGroupWhere = " where QueryRentadorRegioni.SIDRegione = '" & sidRegione.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeInnerJoin &= " inner join QueryRentadorRegioniComponenti"
                            ' This is the same compound region join for the personal view. Keep it
                            ' identical to the other two apart from the source name.
                            sSQLToMeInnerJoin &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione"
                            ' Personal-view area call inside its join condition.
                            sSQLToMeInnerJoin &= "   and dbo.FNTicketObjectPositionArea(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeInnerJoin &= "             VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeInnerJoin &= "             VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            ' Closes the personal view's compound ON condition.
                            sSQLToMeInnerJoin &= "             VWListOfTicketsAssignedToMe.NumeroChiamata) = QueryRentadorRegioniComponenti.SIDArea)"
                            sSQLToMeInnerJoin &= " inner join QueryRentadorRegioni"
                            sSQLToMeInnerJoin &= "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione"
                            ' Same region id for the personal view.
                            sSQLToMeWhere = " where QueryRentadorRegioni.SIDRegione = '" & sidRegione.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the per-region resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_regione & " " & nodo.Text

                            ' Raised once for the region node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A technician node lists tickets assigned to any of the technician's
                        ' group memberships.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTecnico
                            ' Organisation id read from the Tag; the late-bound read still runs,
                            ' so a technician node's Tag must expose SIDOrganizzazione even though
                            ' the filter does not compare it.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Technician id, the only node value the where clause compares.
                            Dim sidTecnico As Guid = nodo.Tag.SIDTecnico

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' The first join keeps only tickets whose assigned operator is a
                            ' member of the ticket's own support group, matched on all five
                            ' columns. Tickets with no assigned operator, or whose operator is not
                            ' in that group, are dropped.
                            sSQLInnerJoin &= " inner join GruppiSupportoOperatori"
                            ' Organisation is the first of five join columns; together they
                            ' identify one operator's membership in one support group.
                            sSQLInnerJoin &= "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                            ' First-level group type must match between the ticket and the
                            ' membership row.
                            sSQLInnerJoin &= "   and StoricoChiamate.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                            ' Second-level group type must match as well.
                            sSQLInnerJoin &= "   and StoricoChiamate.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                            ' The support group itself must match.
                            sSQLInnerJoin &= "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                            ' The assigned operator must be the membership's operator. Example: a
                            ' ticket with group G and operator O joins only a membership row for
                            ' (G, O); without that row the ticket is absent from this list.
                            sSQLInnerJoin &= "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                            ' The second join maps that group membership to technician components
                            ' on the same five columns. The technician filter below then selects
                            ' the memberships that belong to this technician.
                            sSQLInnerJoin &= " inner join QueryRentadorTecniciComponenti"
                            ' The second join repeats the five columns against the technician
                            ' components; a membership with no component row drops the ticket.
                            sSQLInnerJoin &= "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione"
                            sSQLInnerJoin &= "   and GruppiSupportoOperatori.SIDTipoGruppoSupporto1 = QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1"
                            sSQLInnerJoin &= "   and GruppiSupportoOperatori.SIDTipoGruppoSupporto2 = QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2"
                            sSQLInnerJoin &= "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto"
                            ' Closing parenthesis of the second compound ON clause; the where text
                            ' follows.
                            sSQLInnerJoin &= "   and GruppiSupportoOperatori.SIDOperatoreNT = QueryRentadorTecniciComponenti.SIDOperatoreNT)"
                            ' The technician id is the only filter. The SIDOrganizzazione read
                            ' from the Tag is not used, so the list spans every organisation where
                            ' the technician's memberships occur.
                            sSQLWhere = " where QueryRentadorTecniciComponenti.SIDTecnico = '" & sidTecnico.ToString & "'"
                            ' Status test after the technician filter.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            ' Date string last.
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupInnerJoin &= " inner join GruppiSupportoOperatori"
                            ' The group view applies the same membership join. Its ON clause lists
                            ' the columns in a different order from the other two, but the same
                            ' five columns are compared.
                            sSQLMyGroupInnerJoin &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                            ' In the group-view copy the group column comes second; the set of
                            ' compared columns is unchanged.
                            sSQLMyGroupInnerJoin &= "   and VWListOfTicketsAssignedToMyGroups.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                            sSQLMyGroupInnerJoin &= "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                            sSQLMyGroupInnerJoin &= "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                            ' Group-view operator match closes its ON clause.
                            sSQLMyGroupInnerJoin &= "   and VWListOfTicketsAssignedToMyGroups.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                            sSQLMyGroupInnerJoin &= " inner join QueryRentadorTecniciComponenti"
                            sSQLMyGroupInnerJoin &= "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione"
                            sSQLMyGroupInnerJoin &= "   and GruppiSupportoOperatori.SIDTipoGruppoSupporto1 = QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1"
                            sSQLMyGroupInnerJoin &= "   and GruppiSupportoOperatori.SIDTipoGruppoSupporto2 = QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2"
                            sSQLMyGroupInnerJoin &= "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto"
                            ' Group-view technician components join closes, same five columns.
                            sSQLMyGroupInnerJoin &= "   and GruppiSupportoOperatori.SIDOperatoreNT = QueryRentadorTecniciComponenti.SIDOperatoreNT)"
                            ' Same technician id for the group view.
                            sSQLMyGroupWhere = " where QueryRentadorTecniciComponenti.SIDTecnico = '" & sidTecnico.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeInnerJoin &= " inner join GruppiSupportoOperatori"
                            ' The personal view repeats the two technician joins so that the where
                            ' clause can test QueryRentadorTecniciComponenti.SIDTecnico.
                            sSQLToMeInnerJoin &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                            sSQLToMeInnerJoin &= "   and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                            sSQLToMeInnerJoin &= "   and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                            sSQLToMeInnerJoin &= "   and VWListOfTicketsAssignedToMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                            ' Personal-view operator match closes its membership join.
                            sSQLToMeInnerJoin &= "   and VWListOfTicketsAssignedToMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                            sSQLToMeInnerJoin &= " inner join QueryRentadorTecniciComponenti"
                            sSQLToMeInnerJoin &= "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione"
                            sSQLToMeInnerJoin &= "   and GruppiSupportoOperatori.SIDTipoGruppoSupporto1 = QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1"
                            sSQLToMeInnerJoin &= "   and GruppiSupportoOperatori.SIDTipoGruppoSupporto2 = QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2"
                            sSQLToMeInnerJoin &= "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto"
                            ' Personal-view component join closes.
                            sSQLToMeInnerJoin &= "   and GruppiSupportoOperatori.SIDOperatoreNT = QueryRentadorTecniciComponenti.SIDOperatoreNT)"
                            ' Same technician id for the personal view.
                            sSQLToMeWhere = " where QueryRentadorTecniciComponenti.SIDTecnico = '" & sidTecnico.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the per-technician resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_tecnico & " " & nodo.Text

                            ' Raised once; a technician with memberships in two groups gets
                            ' tickets from both in one list.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A general-flag node covers the Flag1 types grouped under it, possibly
                        ' across organisations.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaQGFlag1
                            ' Organisation id read from the Tag; the clauses below do not compare
                            ' it, but the member must still exist.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' General-flag id compared in the where clause.
                            Dim sidQGFlag1 As Guid = nodo.Tag.SIDQGFlag1

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' A ticket first joins its own Flag1 type within its organisation. A
                            ' ticket with no Flag1 value, or one without a matching TipiFlag1 row,
                            ' is dropped before the general-flag lookup.
                            sSQLInnerJoin &= " inner join TipiFlag1"
                            ' TipiFlag1 is matched within the ticket's organisation, so Flag1
                            ' types are looked up per organisation.
                            sSQLInnerJoin &= "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione"
                            ' The ticket's SIDFlag1 must equal the type's id; a NULL SIDFlag1 does
                            ' not satisfy the equality.
                            sSQLInnerJoin &= "   and StoricoChiamate.SIDFlag1 = TipiFlag1.SIDFlag1)"
                            ' The components table links Flag1 types to general flags per
                            ' organisation. A ticket is listed once for each component row of the
                            ' selected general flag that carries its Flag1 type.
                            sSQLInnerJoin &= " inner join QueryRentadorQGFlag1Componenti"
                            ' Component rows are matched on the ticket's organisation...
                            sSQLInnerJoin &= "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione"
                            ' ...and on the Flag1 type found in the previous join.
                            sSQLInnerJoin &= "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)"
                            ' Joins the general-flag table itself.
                            sSQLInnerJoin &= " inner join QueryRentadorQGFlag1"
                            ' Links component rows to their general flag. Example: flag Q groups
                            ' type F of organisation A and type H of organisation B; tickets of A
                            ' with F and of B with H both appear.
                            sSQLInnerJoin &= "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1"
                            ' The general flag id is the only node filter. Scope across
                            ' organisations comes from the component rows, not from the
                            ' SIDOrganizzazione read from the Tag.
                            sSQLWhere = " where QueryRentadorQGFlag1.SIDQGFlag1 = '" & sidQGFlag1.ToString & "'"
                            ' Status test after the general-flag filter.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            ' Date string last.
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupInnerJoin &= " inner join TipiFlag1"
                            ' Group-view type join on the view's organisation column.
                            sSQLMyGroupInnerJoin &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione"
                            sSQLMyGroupInnerJoin &= "   and VWListOfTicketsAssignedToMyGroups.SIDFlag1 = TipiFlag1.SIDFlag1)"
                            sSQLMyGroupInnerJoin &= " inner join QueryRentadorQGFlag1Componenti"
                            ' Group-view component join.
                            sSQLMyGroupInnerJoin &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione"
                            sSQLMyGroupInnerJoin &= "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)"
                            sSQLMyGroupInnerJoin &= " inner join QueryRentadorQGFlag1"
                            ' Group-view general-flag join.
                            sSQLMyGroupInnerJoin &= "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1"
                            ' Same general-flag id for the group view.
                            sSQLMyGroupWhere = " where QueryRentadorQGFlag1.SIDQGFlag1 = '" & sidQGFlag1.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeInnerJoin &= " inner join TipiFlag1"
                            ' Personal-view type join on the view's organisation column.
                            sSQLToMeInnerJoin &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione"
                            sSQLToMeInnerJoin &= "   and VWListOfTicketsAssignedToMe.SIDFlag1 = TipiFlag1.SIDFlag1)"
                            sSQLToMeInnerJoin &= " inner join QueryRentadorQGFlag1Componenti"
                            sSQLToMeInnerJoin &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione"
                            sSQLToMeInnerJoin &= "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)"
                            sSQLToMeInnerJoin &= " inner join QueryRentadorQGFlag1"
                            sSQLToMeInnerJoin &= "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1"
                            ' Same general-flag id for the personal view.
                            sSQLToMeWhere = " where QueryRentadorQGFlag1.SIDQGFlag1 = '" & sidQGFlag1.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the general-flag resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_flag_generale & " " & nodo.Text

                            ' Raised once for the Flag1 general flag.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' The Flag2 general flag follows the Flag1 pattern on TipiFlag2 and its
                        ' component tables.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaQGFlag2
                            ' Organisation id read from the Tag, not compared in the clauses.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Flag2 general-flag id compared in the where clause.
                            Dim sidQGFlag2 As Guid = nodo.Tag.SIDQGFlag2

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' This is the same three-join pattern as the Flag1 general flag, on
                            ' the Flag2 tables. Tickets without a Flag2 value do not appear.
                            sSQLInnerJoin &= " inner join TipiFlag2"
                            ' TipiFlag2 matched within the ticket's organisation.
                            sSQLInnerJoin &= "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione"
                            ' Ticket's SIDFlag2 must equal the type id.
                            sSQLInnerJoin &= "   and StoricoChiamate.SIDFlag2 = TipiFlag2.SIDFlag2)"
                            sSQLInnerJoin &= " inner join QueryRentadorQGFlag2Componenti"
                            ' Component rows matched on organisation and, next, the Flag2 type.
                            sSQLInnerJoin &= "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione"
                            sSQLInnerJoin &= "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)"
                            sSQLInnerJoin &= " inner join QueryRentadorQGFlag2"
                            ' Links component rows to their Flag2 general flag.
                            sSQLInnerJoin &= "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2"
                            ' Flag2 general-flag filter.
                            sSQLWhere = " where QueryRentadorQGFlag2.SIDQGFlag2 = '" & sidQGFlag2.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupInnerJoin &= " inner join TipiFlag2"
                            ' Group-view Flag2 type join.
                            sSQLMyGroupInnerJoin &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione"
                            sSQLMyGroupInnerJoin &= "   and VWListOfTicketsAssignedToMyGroups.SIDFlag2 = TipiFlag2.SIDFlag2)"
                            sSQLMyGroupInnerJoin &= " inner join QueryRentadorQGFlag2Componenti"
                            sSQLMyGroupInnerJoin &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione"
                            sSQLMyGroupInnerJoin &= "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)"
                            sSQLMyGroupInnerJoin &= " inner join QueryRentadorQGFlag2"
                            sSQLMyGroupInnerJoin &= "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2"
                            ' Same Flag2 general-flag id for the group view.
                            sSQLMyGroupWhere = " where QueryRentadorQGFlag2.SIDQGFlag2 = '" & sidQGFlag2.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeInnerJoin &= " inner join TipiFlag2"
                            ' Personal-view Flag2 type join.
                            sSQLToMeInnerJoin &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione"
                            sSQLToMeInnerJoin &= "   and VWListOfTicketsAssignedToMe.SIDFlag2 = TipiFlag2.SIDFlag2)"
                            sSQLToMeInnerJoin &= " inner join QueryRentadorQGFlag2Componenti"
                            sSQLToMeInnerJoin &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione"
                            sSQLToMeInnerJoin &= "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)"
                            sSQLToMeInnerJoin &= " inner join QueryRentadorQGFlag2"
                            sSQLToMeInnerJoin &= "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2"
                            ' Same Flag2 general-flag id for the personal view.
                            sSQLToMeWhere = " where QueryRentadorQGFlag2.SIDQGFlag2 = '" & sidQGFlag2.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' All three general-flag node kinds share one title resource. Only the
                            ' appended node text tells the windows apart.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_flag_generale & " " & nodo.Text

                            ' Raised once for the Flag2 general flag.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' The Flag3 general flag follows the Flag1 pattern on TipiFlag3 and its
                        ' component tables.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaQGFlag3
                            ' Organisation id read from the Tag, not compared in the clauses.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Flag3 general-flag id compared in the where clause.
                            Dim sidQGFlag3 As Guid = nodo.Tag.SIDQGFlag3

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' This is the same three-join pattern on the Flag3 tables. Tickets
                            ' without a Flag3 value do not appear.
                            sSQLInnerJoin &= " inner join TipiFlag3"
                            ' TipiFlag3 matched within the ticket's organisation.
                            sSQLInnerJoin &= "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione"
                            sSQLInnerJoin &= "   and StoricoChiamate.SIDFlag3 = TipiFlag3.SIDFlag3)"
                            sSQLInnerJoin &= " inner join QueryRentadorQGFlag3Componenti"
                            ' Component rows matched on organisation and the Flag3 type.
                            sSQLInnerJoin &= "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione"
                            sSQLInnerJoin &= "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)"
                            sSQLInnerJoin &= " inner join QueryRentadorQGFlag3"
                            ' Links component rows to their Flag3 general flag.
                            sSQLInnerJoin &= "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3"
                            ' Flag3 general-flag filter.
                            sSQLWhere = " where QueryRentadorQGFlag3.SIDQGFlag3 = '" & sidQGFlag3.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupInnerJoin &= " inner join TipiFlag3"
                            ' Group-view Flag3 type join.
                            sSQLMyGroupInnerJoin &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione"
                            sSQLMyGroupInnerJoin &= "   and VWListOfTicketsAssignedToMyGroups.SIDFlag3 = TipiFlag3.SIDFlag3)"
                            sSQLMyGroupInnerJoin &= " inner join QueryRentadorQGFlag3Componenti"
                            sSQLMyGroupInnerJoin &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione"
                            sSQLMyGroupInnerJoin &= "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)"
                            sSQLMyGroupInnerJoin &= " inner join QueryRentadorQGFlag3"
                            sSQLMyGroupInnerJoin &= "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3"
                            ' Same Flag3 general-flag id for the group view.
                            sSQLMyGroupWhere = " where QueryRentadorQGFlag3.SIDQGFlag3 = '" & sidQGFlag3.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeInnerJoin &= " inner join TipiFlag3"
                            ' Personal-view Flag3 type join.
                            sSQLToMeInnerJoin &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione"
                            sSQLToMeInnerJoin &= "   and VWListOfTicketsAssignedToMe.SIDFlag3 = TipiFlag3.SIDFlag3)"
                            sSQLToMeInnerJoin &= " inner join QueryRentadorQGFlag3Componenti"
                            sSQLToMeInnerJoin &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione"
                            sSQLToMeInnerJoin &= "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)"
                            sSQLToMeInnerJoin &= " inner join QueryRentadorQGFlag3"
                            sSQLToMeInnerJoin &= "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3"
                            ' Same Flag3 general-flag id for the personal view.
                            sSQLToMeWhere = " where QueryRentadorQGFlag3.SIDQGFlag3 = '" & sidQGFlag3.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Shared general-flag title resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_flag_generale & " " & nodo.Text

                            ' Raised once for the Flag3 general flag.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A supplier node matches SIDFornitoreSupporto within the node's
                        ' organisation.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaFornitore
                            ' Organisation id for the supplier branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Supplier id compared with SIDFornitoreSupporto.
                            Dim sidFornitore As Guid = nodo.Tag.SIDFornitore

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' Organisation test opens the clause.
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Supplier test; a ticket with no supplier recorded (NULL) does not
                            ' match.
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' Group-view organisation test.
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view supplier test with the same id.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' Personal-view organisation test.
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view supplier test.
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the per-supplier resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_fornitore & " " & nodo.Text

                            ' Raised once for the supplier node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A contract node carries its supplier too. Both supplier and contract
                        ' must match, along with the organisation.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaContratto
                            ' Organisation id for the contract branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Supplier id, also required to match for a contract node.
                            Dim sidFornitore As Guid = nodo.Tag.SIDFornitore
                            ' Contract id from the Tag member SIDContratto.
                            Dim sidContratto As Guid = nodo.Tag.SIDContratto

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Supplier condition, as in the supplier branch.
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
                            ' Contract condition; a ticket must meet organisation, supplier and
                            ' contract together.
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDContratto = '" & sidContratto.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
                            ' Group-view contract condition.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDContratto = '" & sidContratto.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
                            ' Personal-view contract condition.
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDContratto = '" & sidContratto.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the per-contract resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_contratto & " " & nodo.Text

                            ' Raised once for the contract node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A coverage node adds the coverage id to the supplier and contract tests,
                        ' so all four ids from the Tag must match.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaCopertura
                            ' Organisation id for the coverage branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Supplier id, one of four ids that must all match.
                            Dim sidFornitore As Guid = nodo.Tag.SIDFornitore
                            ' Contract id.
                            Dim sidContratto As Guid = nodo.Tag.SIDContratto
                            ' Coverage id from the Tag member SIDCopertura.
                            Dim sidCopertura As Guid = nodo.Tag.SIDCopertura

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDContratto = '" & sidContratto.ToString & "'"
                            ' Coverage condition added after supplier and contract.
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDCopertura = '" & sidCopertura.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDContratto = '" & sidContratto.ToString & "'"
                            ' Group-view coverage condition.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDCopertura = '" & sidCopertura.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDContratto = '" & sidContratto.ToString & "'"
                            ' Personal-view coverage condition.
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDCopertura = '" & sidCopertura.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the per-coverage resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_tipo_copertura & " " & nodo.Text

                            ' Raised once for the coverage node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A priority node adds the priority id to the supplier and contract tests,
                        ' in the same cumulative way as coverage.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaPriorita
                            ' Organisation id for the priority branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Supplier id, required as for contract nodes.
                            Dim sidFornitore As Guid = nodo.Tag.SIDFornitore
                            ' Contract id, also required.
                            Dim sidContratto As Guid = nodo.Tag.SIDContratto
                            ' The Tag member is spelt with an accented à (SIDPriorità), while the
                            ' local is not. Late binding needs the exact member name, so an
                            ' unaccented spelling would fail only at run time.
                            Dim sidPriorita As Guid = nodo.Tag.SIDPriorità

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' Organisation test opens the clause.
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDContratto = '" & sidContratto.ToString & "'"
                            ' The column name also carries the accented à. It is written the same
                            ' way in all three where clauses.
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDPriorità = '" & sidPriorita.ToString & "'"
                            ' Status test after the priority condition.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDContratto = '" & sidContratto.ToString & "'"
                            ' Group-view priority condition with the accented column name.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDPriorità = '" & sidPriorita.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDContratto = '" & sidContratto.ToString & "'"
                            ' Personal-view priority condition with the accented column name.
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDPriorità = '" & sidPriorita.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the per-priority resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_tipo_priorità & " " & nodo.Text

                            ' Raised once for the priority node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A workstation-type node resolves the ticket's type through
                        ' FNTicketObjectTipoPostazione.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipoPostazione
                            ' Organisation id for the workstation-type branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Workstation-type id from the Tag member SIDTipoPostazione.
                            Dim sidTipoPostazione As Guid = nodo.Tag.SIDTipoPostazione

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Workstation-type function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectTipoPostazione(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the quoted type id.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidTipoPostazione.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view workstation-type call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectTipoPostazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidTipoPostazione.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view workstation-type call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectTipoPostazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidTipoPostazione.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the workstation-type resource.
                            titoloMaschera = My.Resources.Elenco_ticket_chiusi_per_tipo_di_postazione & " " & nodo.Text

                            ' Raised once for the workstation-type node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A hardware-type node resolves through FNTicketObjectTipoHardware.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipoHardware
                            ' Organisation id for the hardware-type branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Hardware-type id from the Tag member SIDTipoHardware.
                            Dim sidTipoHardware As Guid = nodo.Tag.SIDTipoHardware

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Hardware-type function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectTipoHardware(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the quoted hardware-type id.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidTipoHardware.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view hardware-type call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectTipoHardware(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidTipoHardware.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view hardware-type call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectTipoHardware(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidTipoHardware.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the hardware-type resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_tipo_hardware & " " & nodo.Text

                            ' Raised once for the hardware-type node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A hardware-maker node resolves through FNTicketObjectProduttoreHardware.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaProduttoreHardware
                            ' Organisation id for the hardware-maker branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Maker id from the Tag member SIDProduttoreHardware.
                            Dim sidProduttoreHardware As Guid = nodo.Tag.SIDProduttoreHardware

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Maker function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectProduttoreHardware(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the quoted maker id.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidProduttoreHardware.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view maker call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectProduttoreHardware(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidProduttoreHardware.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view maker call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectProduttoreHardware(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidProduttoreHardware.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the hardware-maker resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_produttore_hardware & " " & nodo.Text

                            ' Raised once for the hardware-maker node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A hardware-model node resolves through FNTicketObjectModelloHardware.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaModelloHardware
                            ' Organisation id for the hardware-model branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Model id from the Tag member SIDModelloHardware.
                            Dim sidModelloHardware As Guid = nodo.Tag.SIDModelloHardware

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Model function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectModelloHardware(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the quoted model id.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidModelloHardware.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view model call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectModelloHardware(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidModelloHardware.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view model call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectModelloHardware(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidModelloHardware.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the hardware-model resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_modello_hardware & " " & nodo.Text

                            ' Raised once for the hardware-model node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A first-level cost-centre node resolves through
                        ' FNTicketObjectCentroCosto.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaCentroDiCosto
                            ' Organisation id for the first-level cost-centre branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Cost-centre id from the Tag member SIDCentroCosto.
                            Dim sidCentroCosto As Guid = nodo.Tag.SIDCentroCosto

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Cost-centre function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectCentroCosto(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the quoted cost-centre id.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidCentroCosto.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view cost-centre call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectCentroCosto(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidCentroCosto.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view cost-centre call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectCentroCosto(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidCentroCosto.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the first-level cost-centre resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_centro_di_costo_di_primo_livello & " " & nodo.Text

                            ' Raised once for the cost-centre node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A second-level cost-centre node resolves through
                        ' FNTicketObjectCentroSubCosto.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaSubCentroDiCosto
                            ' Organisation id for the second-level cost-centre branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Second-level id from the Tag member SIDCentroSubCosto.
                            Dim sidCentroSubCosto As Guid = nodo.Tag.SIDCentroSubCosto

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Second-level function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectCentroSubCosto(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the quoted second-level id.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidCentroSubCosto.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view second-level call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectCentroSubCosto(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidCentroSubCosto.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view second-level call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectCentroSubCosto(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidCentroSubCosto.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the second-level resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_centro_di_costo_di_secondo_livello & " " & nodo.Text

                            ' Raised once for the second-level cost-centre node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A third-level cost-centre node resolves through
                        ' FNTicketObjectCentroSubSubCosto.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaSubSubCentroDiCosto
                            ' Organisation id for the third-level cost-centre branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Third-level id from the Tag member SIDCentroSubSubCosto.
                            Dim sidCentroSubSubCosto As Guid = nodo.Tag.SIDCentroSubSubCosto

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Third-level function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectCentroSubSubCosto(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the quoted third-level id.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidCentroSubSubCosto.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view third-level call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectCentroSubSubCosto(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidCentroSubSubCosto.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view third-level call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectCentroSubSubCosto(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidCentroSubSubCosto.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the third-level resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_centro_di_costo_di_terzo_livello & " " & nodo.Text

                            ' Raised once for the third-level cost-centre node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' The cost-centre and supplier folders raise nothing.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaCentriDiCosto, _
                             TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaFornitori
                            ' Exit Select for the cost-centre and supplier folders.
                            Exit Select

                        ' A Flag1 node compares the ticket's own SIDFlag1 column directly. It
                        ' needs no type join, unlike the general-flag branches.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaFlag1
                            ' Organisation id for the Flag1 branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Flag1 id compared with the ticket's SIDFlag1 column.
                            Dim sidFlag1 As Guid = nodo.Tag.SIDFlag1

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Direct column test; a ticket with NULL SIDFlag1 does not match.
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDFlag1 = '" & sidFlag1.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view Flag1 test.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDFlag1 = '" & sidFlag1.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view Flag1 test.
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDFlag1 = '" & sidFlag1.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the per-flag resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_flag & " " & nodo.Text

                            ' Raised once for the Flag1 node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A Flag2 node compares SIDFlag2 directly.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaFlag2
                            ' Organisation id for the Flag2 branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Flag2 id compared with SIDFlag2.
                            Dim sidFlag2 As Guid = nodo.Tag.SIDFlag2

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Direct SIDFlag2 test on the history table.
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDFlag2 = '" & sidFlag2.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view Flag2 test.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDFlag2 = '" & sidFlag2.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view Flag2 test.
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDFlag2 = '" & sidFlag2.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Per-flag title resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_flag & " " & nodo.Text

                            ' Raised once for the Flag2 node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A Flag3 node compares SIDFlag3 directly.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaFlag3
                            ' Organisation id for the Flag3 branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Flag3 id compared with SIDFlag3.
                            Dim sidFlag3 As Guid = nodo.Tag.SIDFlag3

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Direct SIDFlag3 test on the history table.
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDFlag3 = '" & sidFlag3.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view Flag3 test.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDFlag3 = '" & sidFlag3.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view Flag3 test.
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDFlag3 = '" & sidFlag3.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Per-flag title resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_flag & " " & nodo.Text

                            ' Raised once for the Flag3 node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' The flag-type folders raise nothing.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipiFlag1, _
                             TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipiFlag2, _
                             TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipiFlag3
                            ' Exit Select for the flag-type folders.
                            Exit Select

                        ' A ticket-type node compares SIDTipoChiamata, the same column the FN
                        ' functions receive as part of the ticket key.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipoTicket
                            ' Organisation id for the ticket-type branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Ticket-type id from the Tag member SIDTipoChiamata.
                            Dim sidTipoChiamata As Guid = nodo.Tag.SIDTipoChiamata

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Ticket-type test on the history table.
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDTipoChiamata = '" & sidTipoChiamata.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view ticket-type test.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = '" & sidTipoChiamata.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view ticket-type test.
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDTipoChiamata = '" & sidTipoChiamata.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the ticket-type resource.
                            titoloMaschera = My.Resources.Elenco_ticket_chiusi_per_tipo_di_ticket & " " & nodo.Text

                            ' Raised once for the ticket-type node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A first-level support-group-type node compares SIDTipoGruppoSupporto1
                        ' only, so every group under that type is included.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipoGruppoSupporto1
                            ' Organisation id for the first-level group-type branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' First-level group-type id from the Tag.
                            Dim sidTipoGruppoSupporto1 As Guid = nodo.Tag.SIDTipoGruppoSupporto1

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' First-level group-type test on the history table.
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDTipoGruppoSupporto1 = '" & sidTipoGruppoSupporto1.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view first-level test.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto1 = '" & sidTipoGruppoSupporto1.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view first-level test.
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto1 = '" & sidTipoGruppoSupporto1.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the first-level group-type resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_tipo_di_gruppo_di_supporto_di_primo_livello & " " & nodo.Text

                            ' Raised once for the first-level group-type node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A second-level support-group-type node compares SIDTipoGruppoSupporto2
                        ' only.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipoGruppoSupporto2
                            ' Organisation id for the second-level group-type branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Second-level group-type id from the Tag.
                            Dim sidTipoGruppoSupporto2 As Guid = nodo.Tag.SIDTipoGruppoSupporto2

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Second-level group-type test on the history table.
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDTipoGruppoSupporto2 = '" & sidTipoGruppoSupporto2.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view second-level test.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto2 = '" & sidTipoGruppoSupporto2.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view second-level test.
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto2 = '" & sidTipoGruppoSupporto2.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the second-level group-type resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & nodo.Text

                            ' Raised once for the second-level group-type node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A support-group node compares SIDGruppoSupporto. The two group-type
                        ' levels are not tested here, unlike the per-group choice on operator
                        ' nodes.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaGruppoSupporto
                            ' Organisation id for the support-group branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Support-group id from the Tag member SIDGruppoSupporto.
                            Dim sidGruppoSupporto As Guid = nodo.Tag.SIDGruppoSupporto

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Support-group test on the history table.
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDGruppoSupporto = '" & sidGruppoSupporto.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view support-group test.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDGruppoSupporto = '" & sidGruppoSupporto.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view support-group test.
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDGruppoSupporto = '" & sidGruppoSupporto.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the per-support-group resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_gruppo_supporto & " " & nodo.Text

                            ' Raised once for the support-group node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' An operator node reads the group and both group-type ids, used only when
                        ' the per-group answer is chosen.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaOperatore
                            ' Organisation id, compared in the three where clauses of this branch
                            ' whatever the dialog answer.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Group id, applied only with the per-group answer.
                            Dim sidGruppoSupporto As Guid = nodo.Tag.SIDGruppoSupporto
                            ' First-level group-type id, applied only with the per-group answer.
                            Dim sidTipoGruppoSupporto1 As Guid = nodo.Tag.SIDTipoGruppoSupporto1
                            ' Second-level group-type id, applied only with the per-group answer.
                            Dim sidTipoGruppoSupporto2 As Guid = nodo.Tag.SIDTipoGruppoSupporto2
                            ' The operator id comes as a string, not as a Guid like the other Tag
                            ' values. It is used verbatim in the operator filters below.
                            Dim stringaSIDOperatoreNT As String = nodo.Tag.StringaSIDOperatoreNT
                            ' Holds the pressed button; assigned from the dialog before any test
                            ' reads it.
                            Dim risposta As DialogSelezioneGenericoBottoni

                            ' A second prompt, asked only for operator nodes, decides whether the
                            ' list is limited to the node's group or covers all the operator's
                            ' groups in the organisation.
                            Dim dlg As New FormDialogSelezioneGenerico
                            ' Title, question and both captions come from resources; the answer is
                            ' examined only through the BUTTON_NESSUNO and BUTTON_1 tests below.
                            risposta = dlg.ShowDialogConDati(My.Resources.Selezionare_il_tipo_di_elenco_desiderato, _
                                                             My.Resources.Vuoi_visualizzare_l_elenco_dei_ticket_per_gruppo_oppure_per_tutti_i_gruppi, _
                                                             My.Resources.Per_gruppo, _
                                                             My.Resources.Per_tutti_i_gruppi)
                            ' risposta already holds the answer, so the form is released before
                            ' the tests below.
                            dlg.Dispose()
                            ' This processes pending window messages, such as repaints left by the
                            ' closed dialog, before the query strings are built and the host is
                            ' called.
                            Application.DoEvents()

                            ' Cancelling here ends the method without raising the event, even
                            ' though the confirmation and both date prompts were already answered.
                            If risposta = DialogSelezioneGenericoBottoni.BUTTON_NESSUNO Then
                                ' Exit Select leaves the whole Select Case from inside this If; no
                                ' fragment has been built yet, so nothing partial reaches the
                                ' host.
                                Exit Select
                            End If

                            ' The history query joins group membership on all five columns. A
                            ' ticket therefore counts only when its assigned operator belongs to
                            ' the group the ticket is assigned to, whichever answer was chosen in
                            ' the dialog.
                            sSQLInnerJoin = " inner join Organizzazioni"
                            ' Organisation join, as in the other branches.
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' The membership join is needed here because the operator filter below
                            ' refers to GruppiSupportoOperatori.
                            sSQLInnerJoin &= " inner join GruppiSupportoOperatori"
                            sSQLInnerJoin &= "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                            sSQLInnerJoin &= "   and StoricoChiamate.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                            sSQLInnerJoin &= "   and StoricoChiamate.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                            sSQLInnerJoin &= "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                            ' Because the join equates SIDOperatoreAssegnato with SIDOperatoreNT,
                            ' the later filter on GruppiSupportoOperatori.SIDOperatoreNT in effect
                            ' selects tickets assigned to that operator.
                            sSQLInnerJoin &= "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                            ' Organisation test opens the clause with both answers.
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' BUTTON_1 ("per group") adds the node's group, down to both
                            ' group-type levels. Any other non-cancel answer ("all groups") leaves
                            ' the group out, so the list covers every group of the organisation to
                            ' which the operator is assigned.
                            If risposta = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                                ' First-level group type, added for the per-group answer.
                                sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDTipoGruppoSupporto1 = '" & sidTipoGruppoSupporto1.ToString & "'"
                                ' Second-level group type, added for the per-group answer.
                                sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDTipoGruppoSupporto2 = '" & sidTipoGruppoSupporto2.ToString & "'"
                                ' The group itself. Example: with BUTTON_1 the clause holds
                                ' organisation plus three group conditions before the operator
                                ' test; with the other answer only organisation and operator.
                                sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDGruppoSupporto = '" & sidGruppoSupporto.ToString & "'"
                            End If
                            ' Unlike every GUID filter in this method, the operator value is
                            ' appended with no quotes around it. The string read from the Tag is
                            ' pasted into the where text exactly as stored, so it must already be
                            ' a complete SQL value by itself, quotes included if the column needs
                            ' them. The same string goes into all three filters.
                            sSQLWhere = sSQLWhere & "  and GruppiSupportoOperatori.SIDOperatoreNT = " & stringaSIDOperatoreNT
                            ' Status test after the operator filter.
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            ' Date string last.
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' Group-view membership join, so the operator filter can name
                            ' GruppiSupportoOperatori.
                            sSQLMyGroupInnerJoin &= " inner join GruppiSupportoOperatori"
                            sSQLMyGroupInnerJoin &= "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                            sSQLMyGroupInnerJoin &= "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                            sSQLMyGroupInnerJoin &= "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                            sSQLMyGroupInnerJoin &= "   and VWListOfTicketsAssignedToMyGroups.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                            ' Group-view operator match closes its ON clause.
                            sSQLMyGroupInnerJoin &= "   and VWListOfTicketsAssignedToMyGroups.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                            ' Group-view organisation test, used with both answers.
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' The per-group restriction is applied to the group view in the same
                            ' way. The three where clauses must stay in step with the same dialog
                            ' answer.
                            If risposta = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                                ' Group-view first-level group type for the per-group answer.
                                sSQLMyGroupWhere = sSQLMyGroupWhere & "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto1 = '" & sidTipoGruppoSupporto1.ToString & "'"
                                sSQLMyGroupWhere = sSQLMyGroupWhere & "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto2 = '" & sidTipoGruppoSupporto2.ToString & "'"
                                sSQLMyGroupWhere = sSQLMyGroupWhere & "   and VWListOfTicketsAssignedToMyGroups.SIDGruppoSupporto = '" & sidGruppoSupporto.ToString & "'"
                            End If
                            ' This is the same unquoted operator value as in the full-history
                            ' filter. Keep the three filters in step, or the group list and the
                            ' personal list would name a different operator than the history list.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and GruppiSupportoOperatori.SIDOperatoreNT = " & stringaSIDOperatoreNT
                            ' Group-view status test after the operator filter.
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            ' Date string last.
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' Personal-view membership join.
                            sSQLToMeInnerJoin &= " inner join GruppiSupportoOperatori"
                            sSQLToMeInnerJoin &= "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                            sSQLToMeInnerJoin &= "   and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                            sSQLToMeInnerJoin &= "   and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                            sSQLToMeInnerJoin &= "   and VWListOfTicketsAssignedToMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                            ' Personal-view operator match closes its ON clause.
                            sSQLToMeInnerJoin &= "   and VWListOfTicketsAssignedToMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                            ' Personal-view organisation test, used with both answers.
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' The same per-group choice is applied to the personal view.
                            If risposta = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                                ' Personal-view first-level group type for the per-group answer.
                                sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto1 = '" & sidTipoGruppoSupporto1.ToString & "'"
                                sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto2 = '" & sidTipoGruppoSupporto2.ToString & "'"
                                sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDGruppoSupporto = '" & sidGruppoSupporto.ToString & "'"
                            End If
                            ' The operator column belongs to GruppiSupportoOperatori, not to the
                            ' view. The inner join built just above must stay in place, or this
                            ' where clause refers to a table that is not in the query.
                            sSQLToMeWhere = sSQLToMeWhere & "  and GruppiSupportoOperatori.SIDOperatoreNT = " & stringaSIDOperatoreNT
                            ' Personal-view status test after the operator filter.
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            ' Date string last.
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the per-operator resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_operatore & " " & nodo.Text

                            ' Raised once for the operator node, after the extra dialog.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A first-level problem-type node compares SIDTipoProblema1.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipoProblema1
                            ' Organisation id for the first-level problem-type branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' First-level problem-type id from the Tag.
                            Dim sidTipoProblema1 As Guid = nodo.Tag.SIDTipoProblema1

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' First-level problem-type test on the history table.
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDTipoProblema1 = '" & sidTipoProblema1.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view first-level problem-type test.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDTipoProblema1 = '" & sidTipoProblema1.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view first-level problem-type test.
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDTipoProblema1 = '" & sidTipoProblema1.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the first-level problem-type resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_tipo_di_problema_di_primo_livello & " " & nodo.Text

                            ' Raised once for the first-level problem-type node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A second-level problem-type node compares SIDTipoProblema2.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipoProblema2
                            ' Organisation id for the second-level problem-type branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Second-level problem-type id from the Tag.
                            Dim sidTipoProblema2 As Guid = nodo.Tag.SIDTipoProblema2

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Second-level problem-type test on the history table.
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDTipoProblema2 = '" & sidTipoProblema2.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view second-level problem-type test.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDTipoProblema2 = '" & sidTipoProblema2.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view second-level problem-type test.
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDTipoProblema2 = '" & sidTipoProblema2.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the second-level problem-type resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_tipo_di_problema_di_secondo_livello & " " & nodo.Text

                            ' Raised once for the second-level problem-type node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A third-level problem-type node compares SIDTipoProblema3.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipoProblema3
                            ' Organisation id for the third-level problem-type branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Third-level problem-type id from the Tag.
                            Dim sidTipoProblema3 As Guid = nodo.Tag.SIDTipoProblema3

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Third-level problem-type test on the history table.
                            sSQLWhere = sSQLWhere & "  and StoricoChiamate.SIDTipoProblema3 = '" & sidTipoProblema3.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view third-level problem-type test.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "  and VWListOfTicketsAssignedToMyGroups.SIDTipoProblema3 = '" & sidTipoProblema3.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view third-level problem-type test.
                            sSQLToMeWhere = sSQLToMeWhere & "  and VWListOfTicketsAssignedToMe.SIDTipoProblema3 = '" & sidTipoProblema3.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Title from the third-level problem-type resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_tipo_di_problema_di_terzo_livello & " " & nodo.Text

                            ' Raised once for the third-level problem-type node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' Accessory-service nodes need an extra table, which is why this branch
                        ' also raises the flag the host receives.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaServizioAccessorio
                            ' Organisation id for the accessory-service branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Accessory-service id, compared on StoricoChiamateServiziAccessori
                            ' rather than on the ticket.
                            Dim sidServizioAccessorio As Guid = nodo.Tag.SIDServizioAccessorio

                            ' The accessory-service branch is the only one that sets this flag to
                            ' True; every other node kind passes False to the host. It goes out in
                            ' the same RaiseEvent as the extra StoricoChiamateServiziAccessori
                            ' join built below.
                            condizione_addizionale = True

                            ' The accessory-service table is joined on organisation, year and
                            ' ticket number. Because it is an inner join, tickets with no
                            ' accessory-service row are dropped. A ticket with several rows that
                            ' match the filter below is listed once per row.
                            sSQLInnerJoin = " inner join Organizzazioni" & _
                                    "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" & _
                                    " inner join StoricoChiamateServiziAccessori" & _
                                    "   on (StoricoChiamate.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" & _
                                    "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" & _
                                    "   and StoricoChiamate.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)"
                            ' The service test applies to the joined table, not to the ticket, so
                            ' it keeps only tickets that have a row for this accessory service.
                            ' The organisation test narrows the same set to the node's
                            ' organisation. The closed-or-cancelled test closes the string,
                            ' leaving room for the date bounds.
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & _
                                        sidOrganizzazione.ToString & "'" & _
                            "  and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & _
                            sidServizioAccessorio.ToString & "'" & _
                            "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"

                            ' The date bounds go last because each starts with " and" and needs a
                            ' condition in front of it. When no date was chosen, the appended
                            ' string is empty and the clause is unchanged.
                            sSQLWhere = sSQLWhere & _
                                strCondizioneCampoDalData

                            ' Group-view Organizzazioni join, written as one concatenated
                            ' expression rather than with &=; the resulting text matches the other
                            ' branches.
                            sSQLMyGroupInnerJoin = " inner join Organizzazioni" & _
                                    "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' Both views are joined to the same StoricoChiamateServiziAccessori
                            ' table as the history query, on the same three key columns. The
                            ' accessory-service filter therefore behaves the same way in all three
                            ' lists.
                            sSQLMyGroupInnerJoin = sSQLMyGroupInnerJoin & _
                            " inner join StoricoChiamateServiziAccessori" & _
                            "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" & _
                            "   and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" & _
                            "   and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)"
                            ' The where clause for the group view tests the accessory service on
                            ' the joined table, exactly as the history clause does. Only the
                            ' source of the organisation and the dates changes to the view.
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & _
                                        sidOrganizzazione.ToString & "'" & _
                            "  and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & _
                            sidServizioAccessorio.ToString & "'" & _
                            "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"

                            ' Date string appended last to the group-view clause.
                            sSQLMyGroupWhere = sSQLMyGroupWhere & _
                                strCondizioneCampoDalData

                            ' Personal-view Organizzazioni join, same concatenated form.
                            sSQLToMeInnerJoin = " inner join Organizzazioni" & _
                                    "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' Personal-view accessory join on the same three key columns.
                            sSQLToMeInnerJoin = sSQLToMeInnerJoin & _
                            " inner join StoricoChiamateServiziAccessori" & _
                            "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" & _
                            "   and VWListOfTicketsAssignedToMe.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" & _
                            "   and VWListOfTicketsAssignedToMe.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)"
                            ' The personal view follows the same pattern. Any change to the
                            ' accessory join or filter has to be made in all three places to keep
                            ' the lists consistent.
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & _
                                        sidOrganizzazione.ToString & "'" & _
                            "  and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & _
                            sidServizioAccessorio.ToString & "'" & _
                            "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"

                            ' Date string appended last to the personal clause.
                            sSQLToMeWhere = sSQLToMeWhere & _
                                strCondizioneCampoDalData

                            ' Title from the accessory-service resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_servizio_accessorio & " " & nodo.Text

                            ' condizione_addizionale goes out as True here; in
                            ' SegnalaChiamateChiuse the receiving parameter is named
                            ' SwSelectWithDistinct.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A hardware Flag1 node resolves through FNTicketObjectFlag1Hardware and
                        ' shares the generic per-flag title.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaFlag1Hardware
                            ' Organisation id for the hardware Flag1 branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Hardware Flag1 id from the Tag.
                            Dim sidFlag1Hardware As Guid = nodo.Tag.SIDFlag1Hardware

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Hardware Flag1 function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectFlag1Hardware(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the quoted hardware Flag1 id.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidFlag1Hardware.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view hardware Flag1 call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectFlag1Hardware(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidFlag1Hardware.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view hardware Flag1 call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectFlag1Hardware(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidFlag1Hardware.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Per-flag title resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_flag & " " & nodo.Text

                            ' Raised once for the hardware Flag1 node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A hardware Flag2 node resolves through FNTicketObjectFlag2Hardware.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaFlag2Hardware
                            ' Organisation id for the hardware Flag2 branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Hardware Flag2 id from the Tag.
                            Dim sidFlag2Hardware As Guid = nodo.Tag.SIDFlag2Hardware

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Hardware Flag2 function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectFlag2Hardware(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the quoted hardware Flag2 id.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidFlag2Hardware.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view hardware Flag2 call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectFlag2Hardware(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidFlag2Hardware.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view hardware Flag2 call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectFlag2Hardware(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidFlag2Hardware.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Per-flag title resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_flag & " " & nodo.Text

                            ' Raised once for the hardware Flag2 node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A hardware Flag3 node resolves through FNTicketObjectFlag3Hardware.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaFlag3Hardware
                            ' Organisation id for the hardware Flag3 branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Hardware Flag3 id from the Tag.
                            Dim sidFlag3Hardware As Guid = nodo.Tag.SIDFlag3Hardware

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Hardware Flag3 function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectFlag3Hardware(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the quoted hardware Flag3 id.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidFlag3Hardware.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view hardware Flag3 call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectFlag3Hardware(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidFlag3Hardware.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view hardware Flag3 call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectFlag3Hardware(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidFlag3Hardware.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Per-flag title resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_flag & " " & nodo.Text

                            ' Raised once for the hardware Flag3 node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' The hardware and workstation flag folders raise nothing.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipiFlag2Hardware, _
                             TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipiFlag3Hardware, _
                             TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaPostazioniFlag, _
                             TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipiFlag1Postazione
                            ' Exit Select for the hardware and workstation flag folders.
                            Exit Select

                        ' A workstation Flag1 node resolves through FNTicketObjectFlag1Postazione.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaFlag1Postazione
                            ' Organisation id for the workstation Flag1 branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Workstation Flag1 id from the Tag.
                            Dim sidFlag1Postazione As Guid = nodo.Tag.SIDFlag1Postazione

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Workstation Flag1 function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectFlag1Postazione(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the quoted workstation Flag1 id.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidFlag1Postazione.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view workstation Flag1 call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectFlag1Postazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidFlag1Postazione.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view workstation Flag1 call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectFlag1Postazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidFlag1Postazione.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Per-flag title resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_flag & " " & nodo.Text

                            ' Raised once for the workstation Flag1 node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A workstation Flag2 node resolves through FNTicketObjectFlag2Postazione.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaFlag2Postazione
                            ' Organisation id for the workstation Flag2 branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Workstation Flag2 id from the Tag.
                            Dim sidFlag2Postazione As Guid = nodo.Tag.SIDFlag2Postazione

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Workstation Flag2 function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectFlag2Postazione(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the quoted workstation Flag2 id.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidFlag2Postazione.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view workstation Flag2 call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectFlag2Postazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidFlag2Postazione.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view workstation Flag2 call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectFlag2Postazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidFlag2Postazione.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Per-flag title resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_flag & " " & nodo.Text

                            ' Raised once for the workstation Flag2 node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' A workstation Flag3 node resolves through FNTicketObjectFlag3Postazione.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaFlag3Postazione
                            ' Organisation id for the workstation Flag3 branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Workstation Flag3 id from the Tag.
                            Dim sidFlag3Postazione As Guid = nodo.Tag.SIDFlag3Postazione

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Workstation Flag3 function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectFlag3Postazione(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the quoted workstation Flag3 id.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidFlag3Postazione.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view workstation Flag3 call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectFlag3Postazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidFlag3Postazione.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view workstation Flag3 call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectFlag3Postazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidFlag3Postazione.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Per-flag title resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_flag & " " & nodo.Text

                            ' Raised once for the workstation Flag3 node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' The workstation flag-type folders raise nothing.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipiFlag2Postazione, _
                             TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipiFlag3Postazione
                            ' Exit Select for the workstation flag-type folders.
                            Exit Select

                        ' An enterprise-service Flag1 node resolves through
                        ' FNTicketObjectFlag1ServizioEnterprise.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaFlag1ServizioEnterprise
                            ' Organisation id for the enterprise-service Flag1 branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Enterprise-service Flag1 id from the Tag.
                            Dim sidFlag1ServizioEnterprise As Guid = nodo.Tag.SIDFlag1ServizioEnterprise

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Enterprise-service Flag1 function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectFlag1ServizioEnterprise(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the quoted enterprise-service Flag1 id.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidFlag1ServizioEnterprise.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view enterprise-service Flag1 call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectFlag1ServizioEnterprise(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidFlag1ServizioEnterprise.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view enterprise-service Flag1 call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectFlag1ServizioEnterprise(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidFlag1ServizioEnterprise.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Per-flag title resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_flag & " " & nodo.Text

                            ' Raised once for the enterprise-service Flag1 node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' An enterprise-service Flag2 node resolves through
                        ' FNTicketObjectFlag2ServizioEnterprise.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaFlag2ServizioEnterprise
                            ' Organisation id for the enterprise-service Flag2 branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Enterprise-service Flag2 id from the Tag.
                            Dim sidFlag2ServizioEnterprise As Guid = nodo.Tag.SIDFlag2ServizioEnterprise

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Enterprise-service Flag2 function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectFlag2ServizioEnterprise(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the quoted enterprise-service Flag2 id.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidFlag2ServizioEnterprise.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view enterprise-service Flag2 call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectFlag2ServizioEnterprise(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidFlag2ServizioEnterprise.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view enterprise-service Flag2 call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectFlag2ServizioEnterprise(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidFlag2ServizioEnterprise.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Per-flag title resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_flag & " " & nodo.Text

                            ' Raised once for the enterprise-service Flag2 node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' An enterprise-service Flag3 node resolves through
                        ' FNTicketObjectFlag3ServizioEnterprise.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaFlag3ServizioEnterprise
                            ' Organisation id for the enterprise-service Flag3 branch.
                            Dim sidOrganizzazione As Guid = nodo.Tag.SIDOrganizzazione
                            ' Enterprise-service Flag3 id from the Tag.
                            Dim sidFlag3ServizioEnterprise As Guid = nodo.Tag.SIDFlag3ServizioEnterprise

                            sSQLInnerJoin = " inner join Organizzazioni"
                            sSQLInnerJoin &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLWhere = " where StoricoChiamate.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Enterprise-service Flag3 function on the history ticket key.
                            sSQLWhere &= "  and dbo.FNTicketObjectFlag3ServizioEnterprise(StoricoChiamate.SIDOrganizzazione,"
                            sSQLWhere &= "            StoricoChiamate.SIDTipoChiamata,"
                            sSQLWhere &= "            StoricoChiamate.AnnoRiferimento,"
                            ' Result compared with the quoted enterprise-service Flag3 id.
                            sSQLWhere = sSQLWhere & "            StoricoChiamate.NumeroChiamata) = '" & sidFlag3ServizioEnterprise.ToString & "'"
                            sSQLWhere &= "  and (StoricoChiamate.DataChiusura is not null or StoricoChiamate.DataAnnullamento is not null)"
                            sSQLWhere &= strCondizioneCampoDalData

                            sSQLMyGroupInnerJoin = " inner join Organizzazioni"
                            sSQLMyGroupInnerJoin &= "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLMyGroupWhere = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Group-view enterprise-service Flag3 call.
                            sSQLMyGroupWhere &= "  and dbo.FNTicketObjectFlag3ServizioEnterprise(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                            sSQLMyGroupWhere &= "            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                            sSQLMyGroupWhere = sSQLMyGroupWhere & "            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & sidFlag3ServizioEnterprise.ToString & "'"
                            sSQLMyGroupWhere &= "  and (VWListOfTicketsAssignedToMyGroups.DataChiusura is not null or VWListOfTicketsAssignedToMyGroups.DataAnnullamento is not null)"
                            sSQLMyGroupWhere &= strCondizioneCampoDalData

                            sSQLToMeInnerJoin = " inner join Organizzazioni"
                            sSQLToMeInnerJoin &= "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            sSQLToMeWhere = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                            ' Personal-view enterprise-service Flag3 call.
                            sSQLToMeWhere &= "  and dbo.FNTicketObjectFlag3ServizioEnterprise(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            sSQLToMeWhere &= "            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            sSQLToMeWhere = sSQLToMeWhere & "            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & sidFlag3ServizioEnterprise.ToString & "'"
                            sSQLToMeWhere &= "  and (VWListOfTicketsAssignedToMe.DataChiusura is not null or VWListOfTicketsAssignedToMe.DataAnnullamento is not null)"
                            sSQLToMeWhere &= strCondizioneCampoDalData

                            ' Per-flag title resource.
                            titoloMaschera = My.Resources.Elenco_chiamate_chiuse_per_flag & " " & nodo.Text

                            ' Raised once for the enterprise-service Flag3 node.
                            SegnalaChiamateChiuse(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, versioneDataBase, condizione_addizionale, _
                                                                    sSQLInizioSelect, sSQLInnerJoin, sSQLWhere, _
                                                                    sSQLMyGroupInizioSelect, sSQLMyGroupInnerJoin, sSQLMyGroupWhere, _
                                                                    sSQLToMeInizioSelect, sSQLToMeInnerJoin, sSQLToMeWhere, _
                                                                    titoloMaschera)

                        ' The enterprise-service flag-type folders raise nothing.
                        Case TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipiFlag2ServizioEnterprise, _
                             TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaTipiFlag3ServizioEnterprise
                            ' Exit Select for the enterprise-service flag-type folders.
                            Exit Select

                        ' Any node kind not listed above ends here with no list. A new node kind
                        ' needs its own Case to produce one.
                        Case Else
                            ' Unlisted node kinds leave here; the date form is disposed by End
                            ' Using and nothing is raised.
                            Exit Select

                    End Select
                End If
            End If
        End If
        End Using
    End Sub


    ''' <summary>
    ''' Raises the closed-ticket list event of the database's version: RichiestaQueryChiamateChiuse350
    ''' for a 3.5.0 database (EnumeraChiamateChiuse350), RichiestaQueryChiamateChiuse351 otherwise.
    ''' </summary>
    Private Sub SegnalaChiamateChiuse(Server As String, DataBase As String, ConnTimeOut As Int16, VersioneDataBase As Version, SwSelectWithDistinct As Boolean, StringaFromSQL As String, StringaJoinSQL As String,
        StringaWhereSQL As String, StringaFromSQLFallBackChiuse As String, StringaJoinSQLFallBackChiuse As String, StringaWhereSQLFallBackChiuse As String, StringaFromSQLFallBackSoloMie As String, StringaJoinSQLFallBackSoloMie As String, StringaWhereSQLFallBackSoloMie As String, TitoloFinestra As String)
        If VersioneDataBase = New Version(3, 5, 0) Then
            ' Arguments pass through in the order received: the group-view fragments travel as the
            ' FallBackChiuse parameters, the personal-view fragments as the FallBackSoloMie
            ' parameters, and the accessory flag as SwSelectWithDistinct.
            RaiseEvent RichiestaQueryChiamateChiuse350(Server, DataBase, ConnTimeOut, VersioneDataBase, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, StringaFromSQLFallBackChiuse, StringaJoinSQLFallBackChiuse, StringaWhereSQLFallBackChiuse, StringaFromSQLFallBackSoloMie, StringaJoinSQLFallBackSoloMie, StringaWhereSQLFallBackSoloMie, TitoloFinestra)
        Else
            ' Every version other than an exact three-part 3.5.0 raises the 351 event with the
            ' same fifteen arguments.
            RaiseEvent RichiestaQueryChiamateChiuse351(Server, DataBase, ConnTimeOut, VersioneDataBase, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, StringaFromSQLFallBackChiuse, StringaJoinSQLFallBackChiuse, StringaWhereSQLFallBackChiuse, StringaFromSQLFallBackSoloMie, StringaJoinSQLFallBackSoloMie, StringaWhereSQLFallBackSoloMie, TitoloFinestra)
        End If
    End Sub

End Class

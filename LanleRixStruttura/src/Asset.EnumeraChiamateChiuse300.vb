' Turns the node selected in the Albero tree into six SQL strings over closed calls and hands
' them, unexecuted, to the host through the RichiestaQueryChiamateChiuse250 event. Control runs in
' a fixed order: the node's tag is read, the three base list selects and three base counts are
' built, the user confirms, the start and end dates are prompted, and only then does a Select Case
' on the node type append joins and filters. The date fragment in strWhereCondition is built once
' and copied into all six queries. strSQLWhere and strSQLOrder are scratch strings rebuilt for
' each source in turn.
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds the queries for closed calls under the node selected in Albero. It asks for
    ''' confirmation and an optional opening-date range, then prepares a count query and a list
    ''' query for each of three sources: the StoricoChiamate table, the VWStoricoChiamateChiuse view
    ''' and the VWStoricoChiamateAssegnateAMe view. The six strings and a caption go to the host
    ''' through RichiestaQueryChiamateChiuse250; no SQL runs here. The event is raised at most once
    ''' per call. It is not raised when the user answers No, cancels a date dialog, leaves the
    ''' operator dialog without a choice, or the node type has no branch.
    ''' </summary>
    Public Sub EnumeraChiamateChiuse300()
        ' One FormInserimentoData instance serves both the start-date and the end-date prompts.
        ' End Using disposes it on every way out of the method: after the event, after a No or a
        ' cancelled dialog, after the Exit Sub in the operator branch, and when a late-bound tag
        ' read throws.
        Using objForm As New FormInserimentoData
        ' dtbData is handed to ShowDialogConDati and read back afterwards, so the same variable
        ' carries the sentinel in and the picked date out. It does this first for the start date
        ' and then again for the end date.
        Dim dtbData As DateTime
        ' These hold the zero-padded text of whichever date is being formatted. The end-date step
        ' overwrites them, which loses nothing, because by then the start fragment has already
        ' been copied into strWhereCondition.
        Dim strAnno, strMese, strGiorno As String
        ' Both are filled from the tag before the confirmation prompt. A tag without NomeServer or
        ' NomeDataBase therefore throws even when the user would have answered No.
        Dim strNomeServer, strNomeDataBase As String
        ' The version is read from the tag and only forwarded to the host. Nothing in this method
        ' compares it or branches on it.
        Dim verVersioneDataBase As Version
        ' It is overwritten from the tag before the Select Case reads it, so the initial Nothing
        ' never decides a branch.
        Dim theTipoNodo As TipoNodoAlberoStruttura = Nothing
        ' After the assignment below, theNodo refers to the tree's selected node itself. Its Tag
        ' is read in every branch and its Text feeds every caption except the root one.
        Dim theNodo As New TreeNode
        ' The caption is assigned only in branches that raise the event, just before RaiseEvent,
        ' so no path passes it unassigned.
        Dim theMsg As String

        ' Application.DoEvents lets already queued window messages run before SelectedNode is
        ' read.
        Application.DoEvents()
        ' Precondition: a node must be selected. With none selected, SelectedNode is Nothing and
        ' the Tag read on the next line throws.
        theNodo = Albero.SelectedNode
        ' Tag is read late bound. Every member used here and in the chosen branch must exist on
        ' the tag object at run time: TipoNodo, NomeServer, NomeDataBase, VersioneDataBase, and
        ' that branch's SID members. An absent member throws MissingMemberException at run time
        ' rather than failing at compile time.
        theTipoNodo = CType(theNodo.Tag.TipoNodo, TipoNodoAlberoStruttura)
        ' Server name, database name and database version are never put into the SQL. They go to
        ' the event unchanged, together with ConnectionTimeOut_internal.
        strNomeServer = CStr(theNodo.Tag.NomeServer)
        ' CStr turns whatever the tag holds into a string. Like the other reads at this point, it
        ' runs before any prompt appears.
        strNomeDataBase = CStr(theNodo.Tag.NomeDataBase)
        ' CType to Version succeeds only when the tag's value is a Version instance or Nothing.
        ' Any other object type throws InvalidCastException before the user sees the confirmation.
        verVersioneDataBase = CType(theNodo.Tag.VersioneDataBase, Version)

        ' This is the base list query over StoricoChiamate. It stops right after the join to
        ' Organizzazioni with no where clause, so each branch can append more joins before its own
        ' where. Every branch's order by sorts on Organizzazioni.DescrizioneOrganizzazione, which
        ' depends on this join. suser_sname turns each stored operator SID into a login name. The
        ' three dbo functions add the values named DataResponseLimite, DataFixLimite and
        ' MinutiSospensioneTotali for every row.
        Dim strSQLQuery As String = "Select StoricoChiamate.SIDOrganizzazione, StoricoChiamate.AnnoRiferimento," _
                    & " StoricoChiamate.NumeroChiamata, StoricoChiamate.SIDHardware," _
                    & " StoricoChiamate.NomeContatto, StoricoChiamate.TelefonoContatto," _
                    & " StoricoChiamate.EMailContatto," _
                    & " StoricoChiamate.SIDContratto, StoricoChiamate.SIDPriorità, StoricoChiamate.SIDCopertura," _
                    & " StoricoChiamate.DataApertura," _
                    & " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura," _
                    & " StoricoChiamate.SIDGuasto, StoricoChiamate.NoteGuasto," _
                    & " StoricoChiamate.SIDGruppoSupporto, StoricoChiamate.DataAssegnazione," _
                    & " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," _
                    & " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," _
                    & " StoricoChiamate.DataSospensione," _
                    & " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione," _
                    & " StoricoChiamate.SIDSospensione, StoricoChiamate.NoteSospensione, StoricoChiamate.DataChiusura," _
                    & " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura," _
                    & " StoricoChiamate.SIDRiparazione," _
                    & " StoricoChiamate.NoteRiparazione, StoricoChiamate.SIDFlag1, StoricoChiamate.NoteFlag1," _
                    & " StoricoChiamate.SIDFlag2, StoricoChiamate.NoteFlag2," _
                    & " StoricoChiamate.SIDFlag3, StoricoChiamate.NoteFlag3," _
                    & " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica," _
                    & " StoricoChiamate.DataModifica," _
                    & " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione," _
                    & "   StoricoChiamate.AnnoRiferimento," _
                    & "   StoricoChiamate.NumeroChiamata," _
                    & "   StoricoChiamate.SIDContratto," _
                    & "   StoricoChiamate.SIDCopertura," _
                    & "   StoricoChiamate.SIDPriorità," _
                    & "   StoricoChiamate.SIDHardware," _
                    & "   StoricoChiamate.DataApertura) as DataResponseLimite," _
                    & " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione," _
                    & "   StoricoChiamate.AnnoRiferimento," _
                    & "   StoricoChiamate.NumeroChiamata," _
                    & "   StoricoChiamate.SIDContratto," _
                    & "   StoricoChiamate.SIDCopertura," _
                    & "   StoricoChiamate.SIDPriorità," _
                    & "   StoricoChiamate.SIDHardware," _
                    & "   StoricoChiamate.DataApertura) as DataFixLimite" _
                    & "  ,dbo.FNSuspensionTotalTime(StoricoChiamate.SIDOrganizzazione," _
                    & "  StoricoChiamate.AnnoRiferimento," _
                    & "  StoricoChiamate.NumeroChiamata) as MinutiSospensioneTotali" _
                    & " from StoricoChiamate" _
                    & " inner join Organizzazioni" _
                    & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ' These two hold the list queries for the views. Only the ServiziAccessoriLivello1 branch
        ' reassigns them whole; every other branch only appends to the text built below.
        Dim strProstChiamateChiuse, strProstChiamateAssegnate As String
        ' The count query has no join to Organizzazioni, while the list query has one. Every
        ' branch appends the same joins and filters to both, so no filter may name an
        ' Organizzazioni column, or the count fails. The count also equals the list length only
        ' while every call's SIDOrganizzazione has a matching row in Organizzazioni.
        Dim strSQLCount As String = "Select count(*) as NumeroRecord" _
                    & " from StoricoChiamate"
        ' This list query has the same columns, functions and Organizzazioni join as strSQLQuery,
        ' read from VWStoricoChiamateChiuse. Keep the three column lists in step: except in the
        ' ServiziAccessoriLivello1 branch, all three return the same columns in the same order.
        strProstChiamateChiuse = "Select VWStoricoChiamateChiuse.SIDOrganizzazione," _
                    & " VWStoricoChiamateChiuse.AnnoRiferimento," _
                    & " VWStoricoChiamateChiuse.NumeroChiamata," _
                    & " VWStoricoChiamateChiuse.SIDHardware," _
                    & " VWStoricoChiamateChiuse.NomeContatto," _
                    & " VWStoricoChiamateChiuse.TelefonoContatto," _
                    & " VWStoricoChiamateChiuse.EMailContatto," _
                    & " VWStoricoChiamateChiuse.SIDContratto," _
                    & " VWStoricoChiamateChiuse.SIDPriorità," _
                    & " VWStoricoChiamateChiuse.SIDCopertura," _
                    & " VWStoricoChiamateChiuse.DataApertura," _
                    & " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreApertura) as LoginOperatoreApertura," _
                    & " VWStoricoChiamateChiuse.SIDGuasto," _
                    & " VWStoricoChiamateChiuse.NoteGuasto," _
                    & " VWStoricoChiamateChiuse.SIDGruppoSupporto," _
                    & " VWStoricoChiamateChiuse.DataAssegnazione," _
                    & " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," _
                    & " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," _
                    & " VWStoricoChiamateChiuse.DataSospensione," _
                    & " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreSospensione) as LoginOperatoreSospensione," _
                    & " VWStoricoChiamateChiuse.SIDSospensione," _
                    & " VWStoricoChiamateChiuse.NoteSospensione," _
                    & " VWStoricoChiamateChiuse.DataChiusura," _
                    & " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreChiusura) as LoginOperatoreChiusura," _
                    & " VWStoricoChiamateChiuse.SIDRiparazione," _
                    & " VWStoricoChiamateChiuse.NoteRiparazione," _
                    & " VWStoricoChiamateChiuse.SIDFlag1," _
                    & " VWStoricoChiamateChiuse.NoteFlag1," _
                    & " VWStoricoChiamateChiuse.SIDFlag2," _
                    & " VWStoricoChiamateChiuse.NoteFlag2," _
                    & " VWStoricoChiamateChiuse.SIDFlag3," _
                    & " VWStoricoChiamateChiuse.NoteFlag3," _
                    & " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreModifica) as LoginOperatoreModifica," _
                    & " VWStoricoChiamateChiuse.DataModifica," _
                    & " dbo.FNDateResponseLimit(VWStoricoChiamateChiuse.SIDOrganizzazione," _
                    & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                    & "   VWStoricoChiamateChiuse.NumeroChiamata," _
                    & "   VWStoricoChiamateChiuse.SIDContratto," _
                    & "   VWStoricoChiamateChiuse.SIDCopertura," _
                    & "   VWStoricoChiamateChiuse.SIDPriorità," _
                    & "   VWStoricoChiamateChiuse.SIDHardware," _
                    & "   VWStoricoChiamateChiuse.DataApertura) as DataResponseLimite," _
                    & " dbo.FNDateFixLimit(VWStoricoChiamateChiuse.SIDOrganizzazione," _
                    & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                    & "   VWStoricoChiamateChiuse.NumeroChiamata," _
                    & "   VWStoricoChiamateChiuse.SIDContratto," _
                    & "   VWStoricoChiamateChiuse.SIDCopertura," _
                    & "   VWStoricoChiamateChiuse.SIDPriorità," _
                    & "   VWStoricoChiamateChiuse.SIDHardware," _
                    & "   VWStoricoChiamateChiuse.DataApertura) as DataFixLimite" _
                    & "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateChiuse.SIDOrganizzazione," _
                    & "  VWStoricoChiamateChiuse.AnnoRiferimento," _
                    & "  VWStoricoChiamateChiuse.NumeroChiamata) as MinutiSospensioneTotali" _
                    & " from VWStoricoChiamateChiuse" _
                    & " inner join Organizzazioni" _
                    & "   on VWStoricoChiamateChiuse.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ' Like strSQLCount, this count has no join to Organizzazioni, so the same rule applies:
        ' filters appended to it may not refer to that table.
        Dim strProstChiamateChiuseCount As String = "Select count(*) as NumeroRecord" _
                    & " from VWStoricoChiamateChiuse"
        ' This list query has the same columns again, read from VWStoricoChiamateAssegnateAMe. It
        ' receives the same joins and filters as the other two sources, with its own table prefix.
        strProstChiamateAssegnate = "Select VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," _
                    & " VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                    & " VWStoricoChiamateAssegnateAMe.NumeroChiamata," _
                    & " VWStoricoChiamateAssegnateAMe.SIDHardware," _
                    & " VWStoricoChiamateAssegnateAMe.NomeContatto," _
                    & " VWStoricoChiamateAssegnateAMe.TelefonoContatto," _
                    & " VWStoricoChiamateAssegnateAMe.EMailContatto," _
                    & " VWStoricoChiamateAssegnateAMe.SIDContratto," _
                    & " VWStoricoChiamateAssegnateAMe.SIDPriorità," _
                    & " VWStoricoChiamateAssegnateAMe.SIDCopertura," _
                    & " VWStoricoChiamateAssegnateAMe.DataApertura," _
                    & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura," _
                    & " VWStoricoChiamateAssegnateAMe.SIDGuasto," _
                    & " VWStoricoChiamateAssegnateAMe.NoteGuasto," _
                    & " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto," _
                    & " VWStoricoChiamateAssegnateAMe.DataAssegnazione," _
                    & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," _
                    & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," _
                    & " VWStoricoChiamateAssegnateAMe.DataSospensione," _
                    & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione," _
                    & " VWStoricoChiamateAssegnateAMe.SIDSospensione," _
                    & " VWStoricoChiamateAssegnateAMe.NoteSospensione," _
                    & " VWStoricoChiamateAssegnateAMe.DataChiusura," _
                    & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura," _
                    & " VWStoricoChiamateAssegnateAMe.SIDRiparazione," _
                    & " VWStoricoChiamateAssegnateAMe.NoteRiparazione," _
                    & " VWStoricoChiamateAssegnateAMe.SIDFlag1," _
                    & " VWStoricoChiamateAssegnateAMe.NoteFlag1," _
                    & " VWStoricoChiamateAssegnateAMe.SIDFlag2," _
                    & " VWStoricoChiamateAssegnateAMe.NoteFlag2," _
                    & " VWStoricoChiamateAssegnateAMe.SIDFlag3," _
                    & " VWStoricoChiamateAssegnateAMe.NoteFlag3," _
                    & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica," _
                    & " VWStoricoChiamateAssegnateAMe.DataModifica," _
                    & " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," _
                    & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                    & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata," _
                    & "   VWStoricoChiamateAssegnateAMe.SIDContratto," _
                    & "   VWStoricoChiamateAssegnateAMe.SIDCopertura," _
                    & "   VWStoricoChiamateAssegnateAMe.SIDPriorità," _
                    & "   VWStoricoChiamateAssegnateAMe.SIDHardware," _
                    & "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite," _
                    & " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," _
                    & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                    & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata," _
                    & "   VWStoricoChiamateAssegnateAMe.SIDContratto," _
                    & "   VWStoricoChiamateAssegnateAMe.SIDCopertura," _
                    & "   VWStoricoChiamateAssegnateAMe.SIDPriorità," _
                    & "   VWStoricoChiamateAssegnateAMe.SIDHardware," _
                    & "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite" _
                    & "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," _
                    & "  VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                    & "  VWStoricoChiamateAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali" _
                    & " from VWStoricoChiamateAssegnateAMe" _
                    & " inner join Organizzazioni" _
                    & "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ' The count query for VWStoricoChiamateAssegnateAMe, also without the Organizzazioni join.
        Dim strProstChiamateAssegnateCount As String = "Select count(*) as NumeroRecord" _
                    & " from VWStoricoChiamateAssegnateAMe"
        ' strSQLWhere and strSQLOrder are scratch strings reused for the three sources in turn.
        ' Every source block must begin with a plain assignment, not &=, or the joins and filters
        ' of the previous source leak into the next query.
        Dim strSQLWhere, strSQLOrder As String
        ' Starts empty, so when no date is chosen nothing is appended. Each piece added to it
        ' begins with " and ", so it is valid only after a where clause that already holds a
        ' condition.
        Dim strWhereCondition As String = ""

        ' Answering No ends the method with nothing built and no event.
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " &
                  My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' DATA_DUMMY stands for "no date chosen": a bound is added only if the dialog moves
            ' dtbData away from it. This relies on ShowDialogConDati writing the picked date back
            ' into dtbData.
            dtbData = DATA_DUMMY
            ' A False result from the start-date dialog ends the method and no query is built.
            ' Confirming while the value is still DATA_DUMMY skips only the lower bound.
            If objForm.ShowDialogConDati(My.Resources.Data_iniziale _
                                          , DateTimePickerFormat.Custom _
                                          , FormatoDataBreve_internal _
                                          , "" _
                                          , dtbData) = True Then
                ' A picked date equal to DATA_DUMMY cannot be told apart from no choice, so it
                ' adds no bound.
                If dtbData <> DATA_DUMMY Then
                    ' Pads each part to a fixed width for the yyyy-mm-dd literal. Year 987 gives
                    ' "0987", month 3 gives "03" and day 9 gives "09". Right keeps the last n
                    ' characters, so a four-digit year and two-digit month and day pass through
                    ' unchanged.
                    strAnno = Microsoft.VisualBasic.Right("0000" & CStr(dtbData.Year), 4)
                    ' The month runs from 1 to 12 and gets the same padding. Month 11 gives
                    ' "0011", of which Right keeps "11". Month 3 gives "003", of which it keeps
                    ' "03".
                    strMese = Microsoft.VisualBasic.Right("00" & CStr(dtbData.Month), 2)
                    ' The day runs from 1 to 31. Day 31 gives "0031" and keeps "31"; day 1 gives
                    ' "001" and keeps "01". Year, month and day therefore always form the
                    ' ten-character yyyy-mm-dd text that the date escape expects.
                    strGiorno = Microsoft.VisualBasic.Right("00" & CStr(dtbData.Day), 2)
                    ' DataApertura is left unqualified because this one fragment is appended to
                    ' StoricoChiamate and to both views. No table joined by any branch may add its
                    ' own DataApertura column, or SQL Server reports an ambiguous column name. The
                    ' range selects on the opening date, not on DataChiusura, so a call closed
                    ' inside the range but opened before the start is excluded. The { d '...' }
                    ' form is the ODBC date escape, which SQL Server accepts. It carries no time,
                    ' so the lower bound is midnight at the start of the chosen day and that whole
                    ' day is included.
                    strWhereCondition += " and DataApertura >= { d '" & strAnno & "-" & strMese & "-" & strGiorno & "' }"
                End If
                ' Resets the sentinel before the second prompt. If the end-date dialog is
                ' confirmed without a change, the start date just used is not taken again as the
                ' end date.
                dtbData = DATA_DUMMY
                ' Cancelling the end-date dialog also ends the method with no event, even when a
                ' start date was already chosen. All query building happens inside this block.
                If objForm.ShowDialogConDati(My.Resources.Data_finale _
                                                  , DateTimePickerFormat.Custom _
                                                  , FormatoDataBreve_internal _
                                                  , "" _
                                                  , dtbData) = True Then
                    ' This is the same sentinel test as for the start date. With both pickers
                    ' confirmed at DATA_DUMMY, strWhereCondition stays empty and none of the six
                    ' queries gets a date condition.
                    If dtbData <> DATA_DUMMY Then
                        ' Formats the end date exactly as the start date was formatted. The start
                        ' values in these variables are overwritten here, after their fragment has
                        ' already been stored.
                        strAnno = Microsoft.VisualBasic.Right("0000" & CStr(dtbData.Year), 4)
                        strMese = Microsoft.VisualBasic.Right("00" & CStr(dtbData.Month), 2)
                        ' With an end day of 31, the literal ends in -31 and dateadd moves the
                        ' bound to the next midnight. Rolling into the following month or year is
                        ' done by the server, not by this code.
                        strGiorno = Microsoft.VisualBasic.Right("00" & CStr(dtbData.Day), 2)
                        ' The literal has no time part, so the upper bound is midnight at the
                        ' start of the day after the chosen one, so calls opened at any time of
                        ' the chosen day fall inside the range. An end date earlier than the
                        ' start date is accepted as it is and simply matches no rows.
                        strWhereCondition += " and DataApertura < dateadd(day, 1, { d '" & strAnno & "-" & strMese & "-" & strGiorno & "' })"
                    End If

                    ' Every branch repeats one pattern per source. strSQLWhere is built as joins,
                    ' then the where filters ending with DataChiusura is not null, then
                    ' strWhereCondition. strSQLOrder is that text plus the order by. The count
                    ' query receives strSQLWhere and the list query receives strSQLOrder. The
                    ' three sources get the same conditions with only the table prefix changed. A
                    ' condition changed in one block must be changed in all three, or the six
                    ' queries stop describing the same set of calls.
                    Select Case theTipoNodo
                        ' The three root node types add no filter beyond DataChiusura and the
                        ' optional dates. These queries therefore span every organization in the
                        ' database.
                        Case TipoNodoAlberoStruttura.root, TipoNodoAlberoStruttura.RootOrganizzazioni, TipoNodoAlberoStruttura.RootArchivio, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy
                            ' --------------------------------------------------
                            ' RICHIESTA DI TUTTE LE CHIAMATE CHIUSE
                            ' --------------------------------------------------
                            strSQLWhere = " where StoricoChiamate.DataChiusura is not null"
                            ' Must follow a where clause with at least one condition, because
                            ' strWhereCondition starts with " and ".
                            strSQLWhere &= strWhereCondition
                            ' strSQLOrder starts as a copy of strSQLWhere, so the list and its
                            ' count always share the same joins and filters.
                            strSQLOrder = strSQLWhere
                            ' The sort keys are description, then year, then call number; the
                            ' organization id is not a key. Two organizations that share a
                            ' description therefore have their calls interleaved by year and
                            ' number.
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The count query gets only the joins and filters, never strSQLOrder.
                            ' In a count(*) select, SQL Server rejects an ORDER BY on a column
                            ' that is neither aggregated nor grouped, so appending the order by
                            ' here would make the count fail.
                            strSQLCount &= strSQLWhere
                            ' Only the list queries are ordered: by organization description, then
                            ' reference year, then call number.
                            strSQLQuery &= strSQLOrder
                            ' A plain assignment restarts the scratch string for
                            ' VWStoricoChiamateChiuse. The conditions match the StoricoChiamate
                            ' block above, with the prefix changed.
                            strSQLWhere = " where VWStoricoChiamateChiuse.DataChiusura is not null"
                            ' Appending the shared fragment gives this view the same opening-date
                            ' limits the table received above. The unqualified DataApertura must
                            ' resolve to the view's own column.
                            strSQLWhere &= strWhereCondition
                            ' Copying before the order by is added keeps the view's count and list
                            ' filters identical, just as for the table.
                            strSQLOrder = strSQLWhere
                            ' The sort keys carry the view prefix. The Organizzazioni key works
                            ' because the view's base list query already joins Organizzazioni.
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' With only a start date chosen, the view's count now reads: Select
                            ' count(*) as NumeroRecord from VWStoricoChiamateChiuse where
                            ' VWStoricoChiamateChiuse.DataChiusura is not null and DataApertura >=
                            ' { d 'yyyy-mm-dd' }, with the chosen date in place of the pattern.
                            strProstChiamateChiuseCount &= strSQLWhere
                            ' The view's list receives the same where text followed by the
                            ' three-key order by. It is the second of the three list arguments
                            ' passed to the event.
                            strProstChiamateChiuse &= strSQLOrder
                            ' The same restart for VWStoricoChiamateAssegnateAMe. The DataChiusura
                            ' test is repeated for each source rather than assumed from the view
                            ' name.
                            strSQLWhere = " where VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            ' With no dates chosen, this scratch string is just the closure test.
                            ' The third count and list then differ from the first two only in the
                            ' source name.
                            strSQLWhere &= strWhereCondition
                            ' The copy is taken before the order by is added, so this count and
                            ' list share exactly the closure and date text.
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' After this append all three counts are complete. No count string is
                            ' touched again in this branch.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            ' This is the last of the six appends in the root branch. The strings
                            ' are final from here, and only the caption remains to be set.
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The root branch uses a fixed caption. Every other branch appends the
                            ' node's Text after a space.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_globale
                            ' The host relies on this argument order: server, database, timeout
                            ' and version; then the three counts; then the three lists in the same
                            ' source order; then the caption. If no handler is attached,
                            ' RaiseEvent does nothing and the built strings are discarded.
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' For an organization node there is no extra join: the call's own
                        ' SIDOrganizzazione is filtered directly.
                        Case TipoNodoAlberoStruttura.Organizzazioni, TipoNodoAlberoStruttura.Organizzazione250
                            ' SIDOrganizzazione is read after both date prompts have been
                            ' answered. An organization node whose tag lacks it throws
                            ' MissingMemberException only at this point.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The closure test comes first here, with the organization test added
                            ' below. Swapping and-ed conditions changes the text but not which
                            ' rows match.
                            strSQLWhere = " where StoricoChiamate.DataChiusura is not null"
                            ' The Guid is placed in the SQL as a quoted literal. Guid.ToString
                            ' gives the 36-character form of 32 hex digits in five hyphenated
                            ' groups, without braces. The leading spaces keep each appended
                            ' fragment apart from the text before it.
                            strSQLWhere &= "   and StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            ' The date fragment goes last so that its leading " and " follows the
                            ' organization condition.
                            strSQLWhere &= strWhereCondition
                            ' The count and list copies are taken only after the organization and
                            ' date conditions are in place, so both filter the same calls.
                            strSQLOrder = strSQLWhere
                            ' The sort keys are the same as in the root branch. Within one
                            ' organization the first key is constant, so the rows end up ordered
                            ' by year and then by call number.
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The count has no Organizzazioni join, but its filter names only
                            ' StoricoChiamate columns, so the statement stays valid.
                            strSQLCount &= strSQLWhere
                            ' The table's list now holds the organization filter, the closure
                            ' test, the optional dates and the order by, in that order.
                            strSQLQuery &= strSQLOrder
                            ' The restart drops the StoricoChiamate prefix before the same filters
                            ' are rebuilt for the first view.
                            strSQLWhere = " where VWStoricoChiamateChiuse.DataChiusura is not null"
                            ' The organization filter is repeated with the view prefix. The Guid
                            ' text comes from the same ToString format used for the table, so all
                            ' three sources compare against identical text.
                            strSQLWhere &= "   and VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            ' The date fragment goes after the organization filter, as it did for
                            ' the table.
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count gets the same filters without the order by. Its
                            ' source has no Organizzazioni join, and none is needed because no
                            ' filter names that table.
                            strProstChiamateChiuseCount &= strSQLWhere
                            ' The view's list query. Its rows share one organization, so the first
                            ' sort key never separates them.
                            strProstChiamateChiuse &= strSQLOrder
                            ' The scratch string restarts for the third source with that source's
                            ' closure test.
                            strSQLWhere = " where VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            ' This is the third copy of the organization filter. If the
                            ' organization has no closed calls in a source, that source's count is
                            ' zero and its list is empty, with no error.
                            strSQLWhere &= "   and VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count is complete. All three counts of this branch now
                            ' carry the same organization condition.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            ' The third list is complete, and with it all six strings of the
                            ' organization branch.
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the resource text, a space, then the tree node's
                            ' Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_organizzazione & " " & theNodo.Text
                            ' The event is raised with this branch's caption. Server, database and
                            ' version are still the values read from the tag before the prompts.
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' For an area node the path is call, then Hardware, then Postazioni, then
                        ' Aree, with every step also matched on SIDOrganizzazione. The inner joins
                        ' drop calls whose hardware has no workstation, or whose workstation has
                        ' no area row.
                        Case TipoNodoAlberoStruttura.Aree
                            ' SIDOrganizzazione is read only after both date prompts, like every
                            ' member specific to a branch.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The area id drives the Aree.SIDArea filter below. It is placed in
                            ' the SQL as the standard hyphenated Guid text.
                            Dim theSIDArea As Guid = CType(theNodo.Tag.SIDArea, Guid)
                            ' In the branches that join tables, strSQLWhere holds the join text as
                            ' well as the where clause. The joins must stay ahead of the where,
                            ' which is why both go into this one string.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join Postazioni" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione" _
                                        & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" _
                                        & " inner join Aree" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Aree.SIDOrganizzazione" _
                                        & "   and Postazioni.SIDArea = Aree.SIDArea)"
                            ' The filters are the organization from the tag, the area from the tag
                            ' and closed calls only.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Aree.SIDArea = '" & theSIDArea.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            ' The date fragment goes after the closure test, so its leading " and
                            ' " always follows a condition.
                            strSQLWhere &= strWhereCondition
                            ' The copy carries both the joins and the where text, so the list uses
                            ' the same Hardware, Postazioni and Aree chain as the count.
                            strSQLOrder = strSQLWhere
                            ' All rows belong to the tag's organization, so ordering is
                            ' effectively by year and then by call number.
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The count carries the same three joins as the list. Calls dropped
                            ' for lack of a workstation or area row are therefore left out of the
                            ' count too.
                            strSQLCount &= strSQLWhere
                            ' In the table's list, the join chain sits between the Organizzazioni
                            ' join and the where clause, which is the only place where SQL allows
                            ' it.
                            strSQLQuery &= strSQLOrder
                            ' The same join chain with VWStoricoChiamateChiuse as the driving
                            ' source. Every StoricoChiamate prefix in the block above becomes the
                            ' view name here.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join Postazioni" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Postazioni.SIDOrganizzazione" _
                                        & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" _
                                        & " inner join Aree" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Aree.SIDOrganizzazione" _
                                        & "   and Postazioni.SIDArea = Aree.SIDArea)"
                            ' These are the same three filters for VWStoricoChiamateChiuse:
                            ' organization and closure on the view's columns, area on Aree.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Aree.SIDArea = '" & theSIDArea.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            ' The date fragment is appended after the view's closure test, as it
                            ' was for the table.
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count holds the same join chain, so its number matches
                            ' the rows its list would return.
                            strProstChiamateChiuseCount &= strSQLWhere
                            ' The view's list has a join chain that differs from the table's only
                            ' in the driving source's prefix.
                            strProstChiamateChiuse &= strSQLOrder
                            ' This is the third copy of the chain, driven by
                            ' VWStoricoChiamateAssegnateAMe. Each on clause repeats the
                            ' organization match against this view.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join Postazioni" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione" _
                                        & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" _
                                        & " inner join Aree" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Aree.SIDOrganizzazione" _
                                        & "   and Postazioni.SIDArea = Aree.SIDArea)"
                            ' The area filter reads Aree.SIDArea. Because of the inner join, that
                            ' equals Postazioni.SIDArea for every row that survives.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Aree.SIDArea = '" & theSIDArea.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count gets the area chain without the order by.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            ' The third list is complete; the area branch now holds all six
                            ' strings.
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the area resource, a space, and the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_area & " " & theNodo.Text
                            ' The event is raised once for the area node, with the six strings
                            ' built above.
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' For a site node, Hardware and Postazioni are joined on their own ids
                        ' only, not on SIDOrganizzazione as in the Aree branch. The organization
                        ' is matched between Hardware and Siti, and by the where filter on the
                        ' call.
                        Case TipoNodoAlberoStruttura.Siti
                            ' SIDOrganizzazione and SIDSito must both exist on the tag of a site
                            ' node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The site id is used only in the Siti.SIDSito filter below.
                            Dim theSIDSito As Guid = CType(theNodo.Tag.SIDSito, Guid)
                            ' In this chain Siti is the only table matched on organization, and it
                            ' is matched to the hardware's organization, not the call's. The
                            ' call's organization is tested in the where clause.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" _
                                        & " inner join Siti" _
                                        & "   on (Hardware.SIDOrganizzazione = Siti.SIDOrganizzazione" _
                                        & "   and Postazioni.SIDSito = Siti.SIDSito)"
                            ' The site id comes from the tag. The organization filter sits on the
                            ' call, not on Siti.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Siti.SIDSito = '" & theSIDSito.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            ' The date fragment follows the closure test, so with no dates chosen
                            ' the where clause ends with that test.
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            ' The where clause fixes one organization, so the first sort key is
                            ' constant and the order comes from year and call number.
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The site count includes the Hardware, Postazioni and Siti joins. A
                            ' call whose workstation has no site row is missing from both count
                            ' and list.
                            strSQLCount &= strSQLWhere
                            ' The table's list for the site node: joins, then the where clause,
                            ' then the three-key order by.
                            strSQLQuery &= strSQLOrder
                            ' This rebuilds the site chain for VWStoricoChiamateChiuse. Only the
                            ' first on clause names the view; the other two link Hardware,
                            ' Postazioni and Siti among themselves.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" _
                                        & " inner join Siti" _
                                        & "   on (Hardware.SIDOrganizzazione = Siti.SIDOrganizzazione" _
                                        & "   and Postazioni.SIDSito = Siti.SIDSito)"
                            ' The view's where clause tests the view's organization and closure
                            ' columns and the site id on Siti.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Siti.SIDSito = '" & theSIDSito.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count uses the site chain and filters without sorting.
                            strProstChiamateChiuseCount &= strSQLWhere
                            ' The view's list is complete for the site node.
                            strProstChiamateChiuse &= strSQLOrder
                            ' This is the third copy of the site chain, with the first on clause
                            ' naming VWStoricoChiamateAssegnateAMe.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" _
                                        & " inner join Siti" _
                                        & "   on (Hardware.SIDOrganizzazione = Siti.SIDOrganizzazione" _
                                        & "   and Postazioni.SIDSito = Siti.SIDSito)"
                            ' These are the same three filters with the third source's prefix.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Siti.SIDSito = '" & theSIDSito.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count is complete. All three counts share the site id from
                            ' the tag.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            ' The third list is complete; nothing in the six strings changes after
                            ' this.
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the site resource followed by the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_sito & " " & theNodo.Text
                            ' The event is raised with the site caption.
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A building node follows the same path as the Siti branch: Hardware and
                        ' Postazioni on id alone, then Buildings on the organization and
                        ' Postazioni.SIDBuilding.
                        Case TipoNodoAlberoStruttura.Buildings
                            ' SIDOrganizzazione must be present on the tag of a building node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The building id filters Buildings.SIDBuilding below.
                            Dim theSIDBuilding As Guid = CType(theNodo.Tag.SIDBuilding, Guid)
                            ' Only the last join names the organization, pairing Buildings with
                            ' the hardware row. The call's own organization is checked in the
                            ' where clause.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" _
                                        & " inner join Buildings" _
                                        & "   on (Hardware.SIDOrganizzazione = Buildings.SIDOrganizzazione" _
                                        & "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"
                            ' Calls whose hardware sits at a workstation with no building row are
                            ' not returned, because every join is inner.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Buildings.SIDBuilding = '" & theSIDBuilding.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            ' The date fragment is appended after the closure test, keeping its "
                            ' and " valid.
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The building count uses the same three joins as the list, so calls
                            ' without a workstation or building row are missing from both.
                            strSQLCount &= strSQLWhere
                            ' The table's list for the building node, sorted in practice by year
                            ' and call number within the one organization.
                            strSQLQuery &= strSQLOrder
                            ' This repeats the building chain for VWStoricoChiamateChiuse. Only
                            ' the first join condition changes prefix.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" _
                                        & " inner join Buildings" _
                                        & "   on (Hardware.SIDOrganizzazione = Buildings.SIDOrganizzazione" _
                                        & "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"
                            ' The view's where clause: organization and closure on the view,
                            ' building id on Buildings.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Buildings.SIDBuilding = '" & theSIDBuilding.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the building node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            ' The view's list for the building node.
                            strProstChiamateChiuse &= strSQLOrder
                            ' The third copy of the building chain, driven by
                            ' VWStoricoChiamateAssegnateAMe.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" _
                                        & " inner join Buildings" _
                                        & "   on (Hardware.SIDOrganizzazione = Buildings.SIDOrganizzazione" _
                                        & "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"
                            ' These are the third source's filters, identical to the two above
                            ' apart from the prefix.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Buildings.SIDBuilding = '" & theSIDBuilding.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count is complete for the building node.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the building resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_building & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A floor node follows the same path as Siti and Buildings, ending at
                        ' Piani through Postazioni.SIDPiano.
                        Case TipoNodoAlberoStruttura.Piani
                            ' SIDOrganizzazione must be present on the tag of a floor node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The floor id filters Piani.SIDPiano below.
                            Dim theSIDPiano As Guid = CType(theNodo.Tag.SIDPiano, Guid)
                            ' The floor chain matches Piani to the hardware's organization and to
                            ' Postazioni.SIDPiano. Hardware and Postazioni are linked by id alone.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" _
                                        & " inner join Piani" _
                                        & "   on (Hardware.SIDOrganizzazione = Piani.SIDOrganizzazione" _
                                        & "   and Postazioni.SIDPiano = Piani.SIDPiano)"
                            ' A single organization and floor are fixed, plus the closure test.
                            ' The date fragment follows.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Piani.SIDPiano = '" & theSIDPiano.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The floor count carries the joins, so it excludes calls whose
                            ' workstation has no matching floor row.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' This rebuilds the floor chain for the first view. The prefix changes
                            ' only in the call-to-hardware join.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" _
                                        & " inner join Piani" _
                                        & "   on (Hardware.SIDOrganizzazione = Piani.SIDOrganizzazione" _
                                        & "   and Postazioni.SIDPiano = Piani.SIDPiano)"
                            ' The floor filters carry the view prefix.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Piani.SIDPiano = '" & theSIDPiano.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the floor node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The floor chain for VWStoricoChiamateAssegnateAMe.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" _
                                        & " inner join Piani" _
                                        & "   on (Hardware.SIDOrganizzazione = Piani.SIDOrganizzazione" _
                                        & "   and Postazioni.SIDPiano = Piani.SIDPiano)"
                            ' These are the third source's floor filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Piani.SIDPiano = '" & theSIDPiano.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count is complete for the floor node.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the floor resource, a space, and the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_piano & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A room node follows the same path, ending at Rooms through
                        ' Postazioni.SIDRoom.
                        Case TipoNodoAlberoStruttura.Rooms
                            ' SIDOrganizzazione must be present on the tag of a room node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The room id filters Rooms.SIDRoom below.
                            Dim theSIDRoom As Guid = CType(theNodo.Tag.SIDRoom, Guid)
                            ' The room chain matches Rooms to the hardware's organization and to
                            ' Postazioni.SIDRoom.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" _
                                        & " inner join Rooms" _
                                        & "   on (Hardware.SIDOrganizzazione = Rooms.SIDOrganizzazione" _
                                        & "   and Postazioni.SIDRoom = Rooms.SIDRoom)"
                            ' The where clause fixes the call's organization, the room and
                            ' closure. Rows without a room are already removed by the inner join.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Rooms.SIDRoom = '" & theSIDRoom.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The room count carries the same joins and filters as its list.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' This rebuilds the room chain for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" _
                                        & " inner join Rooms" _
                                        & "   on (Hardware.SIDOrganizzazione = Rooms.SIDOrganizzazione" _
                                        & "   and Postazioni.SIDRoom = Rooms.SIDRoom)"
                            ' The room filters with the first view's prefix.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Rooms.SIDRoom = '" & theSIDRoom.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the room node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The room chain for the third source.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" _
                                        & " inner join Rooms" _
                                        & "   on (Hardware.SIDOrganizzazione = Rooms.SIDOrganizzazione" _
                                        & "   and Postazioni.SIDRoom = Rooms.SIDRoom)"
                            ' These are the third source's room filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Rooms.SIDRoom = '" & theSIDRoom.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count is complete for the room node.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the room resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_room & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A workstation node stops at Postazioni. Hardware is joined on id alone;
                        ' Postazioni is joined on the organization plus its id.
                        Case TipoNodoAlberoStruttura.Postazioni
                            ' SIDOrganizzazione must be present on the tag of a workstation node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The workstation id is compared with Postazioni.SIDPostazione below.
                            Dim theSIDPostazione As Guid = CType(theNodo.Tag.SIDPostazione, Guid)
                            ' Postazioni is matched on the hardware's organization and
                            ' workstation. A call whose hardware points at a workstation row of
                            ' another organization does not join.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" _
                                        & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            ' The workstation id comes from the node tag here. The
                            ' PostazioneCarico and PostazioneScarico250 branches use fixed ids
                            ' instead.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Postazioni.SIDPostazione = '" & theSIDPostazione.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            ' The date fragment follows the closure test.
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The workstation count excludes calls whose hardware row or
                            ' workstation row is missing.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' This rebuilds the workstation chain with VWStoricoChiamateChiuse in
                            ' the first join.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" _
                                        & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            ' The filter is on Postazioni.SIDPostazione, which the join equates
                            ' with Hardware.SIDPostazione for every surviving row.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Postazioni.SIDPostazione = '" & theSIDPostazione.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the workstation node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The workstation chain for the third source.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" _
                                        & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            ' These are the third source's workstation filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Postazioni.SIDPostazione = '" & theSIDPostazione.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count is complete for the workstation node.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the workstation resource plus the node's Text. The
                            ' fixed-workstation branches further down reuse the same resource.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_postazione & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' For a hardware node only Hardware is joined, on SIDHardware alone.
                        ' Filtering on Hardware.SIDHardware selects the same calls as filtering on
                        ' the call's own SIDHardware, with the added condition that the hardware
                        ' row exists.
                        Case TipoNodoAlberoStruttura.Hardware
                            ' SIDOrganizzazione must be present on the tag of a hardware node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The hardware id is compared with Hardware.SIDHardware below.
                            Dim theSIDHardware As Guid = CType(theNodo.Tag.SIDHardware, Guid)
                            ' This is the shortest chain of any branch: one join on the hardware
                            ' id, with no organization term in the on clause.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware"
                            ' The call's organization, the hardware id and closure are fixed, so
                            ' at most one hardware item's closed calls are listed.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDHardware = '" & theSIDHardware.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The count shares the single Hardware join with its list.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The hardware join for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware"
                            ' These are the view's filters for the hardware node.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDHardware = '" & theSIDHardware.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the hardware node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The hardware join for the third source.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware"
                            ' These are the third source's hardware filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDHardware = '" & theSIDHardware.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count is complete for the hardware node.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the hardware resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_oggetto_hardware & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A macro organization has no single-organization filter. It takes the
                        ' calls of every organization listed for the chosen macro in
                        ' QueryRentadorMacroOrganizzazioniComponenti. The join yields one row per
                        ' matching component row. An organization listed twice for the same macro
                        ' therefore appears twice in both the list and the count.
                        Case TipoNodoAlberoStruttura.MacroOrganizzazioni
                            ' A macro organization node needs only SIDMacroOrganizzazione on its
                            ' tag; no SIDOrganizzazione is read.
                            Dim theSIDMacroOrganizzazione As Guid = CType(theNodo.Tag.SIDMacroOrganizzazione, Guid)
                            ' The components table is joined on organization alone. Every closed
                            ' call of a component organization qualifies, whatever its hardware or
                            ' contract.
                            strSQLWhere = " inner join QueryRentadorMacroOrganizzazioniComponenti" _
                                        & "   on StoricoChiamate.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione" _
                                        & " inner join QueryRentadorMacroOrganizzazioni" _
                                        & "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione"
                            ' The only filter besides closure and dates is the macro organization
                            ' id from the tag.
                            strSQLWhere &= " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" & theSIDMacroOrganizzazione.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            ' The date fragment follows the closure test. Together they are the
                            ' only conditions besides the macro id.
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            ' Here the first sort key matters: calls of several organizations come
                            ' out grouped by description, and within each group by year and call
                            ' number.
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The count includes both QueryRentador joins, so component rows
                            ' repeated for the same organization raise the count just as they
                            ' repeat list rows.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The same two joins with VWStoricoChiamateChiuse as the driving
                            ' source.
                            strSQLWhere = " inner join QueryRentadorMacroOrganizzazioniComponenti" _
                                        & "   on VWStoricoChiamateChiuse.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione" _
                                        & " inner join QueryRentadorMacroOrganizzazioni" _
                                        & "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione"
                            ' The view's filters for the macro organization node.
                            strSQLWhere &= " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" & theSIDMacroOrganizzazione.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the macro organization node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The macro joins for the third source.
                            strSQLWhere = " inner join QueryRentadorMacroOrganizzazioniComponenti" _
                                        & "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione" _
                                        & " inner join QueryRentadorMacroOrganizzazioni" _
                                        & "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione"
                            ' These are the third source's filters, with the same macro id text as
                            ' the first two.
                            strSQLWhere &= " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" & theSIDMacroOrganizzazione.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count is complete for the macro organization node.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the macro organization resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_macro_organizzazione & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A region node reuses the Aree chain, then matches the area to
                        ' QueryRentadorRegioniComponenti on organization and area, then
                        ' QueryRentadorRegioni. A region can span several organizations, so no
                        ' organization filter is applied. Calls whose hardware has no workstation
                        ' or area row drop out.
                        Case TipoNodoAlberoStruttura.Regioni
                            ' A region node needs only SIDRegione on its tag; the organization
                            ' comes from each call row instead.
                            Dim theSIDRegione As Guid = CType(theNodo.Tag.SIDRegione, Guid)
                            ' Five inner joins run from the call to the region. A call is kept
                            ' only when every step has a row, including a region component naming
                            ' the call's organization and area.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join Postazioni" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione" _
                                        & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" _
                                        & " inner join Aree" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Aree.SIDOrganizzazione" _
                                        & "   and Postazioni.SIDArea = Aree.SIDArea)" _
                                        & " inner join QueryRentadorRegioniComponenti" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione" _
                                        & "   and Aree.SIDArea = QueryRentadorRegioniComponenti.SIDArea)" _
                                        & " inner join QueryRentadorRegioni" _
                                        & "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione"
                            ' The region id from the tag is the only node filter.
                            strSQLWhere &= " where QueryRentadorRegioni.SIDRegione = '" & theSIDRegione.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            ' The date fragment goes after the closure test.
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            ' Several organizations can appear, so the description key groups
                            ' their calls before year and number apply.
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The count carries all five joins. An area listed in more than one
                            ' matching component row for the region therefore counts each call
                            ' once per such row.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' This rebuilds the five-join region chain for
                            ' VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join Postazioni" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Postazioni.SIDOrganizzazione" _
                                        & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" _
                                        & " inner join Aree" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Aree.SIDOrganizzazione" _
                                        & "   and Postazioni.SIDArea = Aree.SIDArea)" _
                                        & " inner join QueryRentadorRegioniComponenti" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione" _
                                        & "   and Aree.SIDArea = QueryRentadorRegioniComponenti.SIDArea)" _
                                        & " inner join QueryRentadorRegioni" _
                                        & "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione"
                            ' The view's filters: region id and closure.
                            strSQLWhere &= " where QueryRentadorRegioni.SIDRegione = '" & theSIDRegione.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the region node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The region chain for the third source.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join Postazioni" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione" _
                                        & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" _
                                        & " inner join Aree" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Aree.SIDOrganizzazione" _
                                        & "   and Postazioni.SIDArea = Aree.SIDArea)" _
                                        & " inner join QueryRentadorRegioniComponenti" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione" _
                                        & "   and Aree.SIDArea = QueryRentadorRegioniComponenti.SIDArea)" _
                                        & " inner join QueryRentadorRegioni" _
                                        & "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione"
                            ' These are the third source's region filters.
                            strSQLWhere &= " where QueryRentadorRegioni.SIDRegione = '" & theSIDRegione.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count is complete for the region node.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the region resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_regione & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A technician node matches only calls with an assigned operator.
                        ' GruppiSupportoOperatori is joined on organization, support group, and
                        ' SIDOperatoreAssegnato equal to SIDOperatoreNT. The technician components
                        ' are then joined on organization, group and SIDOperatore. A call with a
                        ' null SIDOperatoreAssegnato matches nothing.
                        Case TipoNodoAlberoStruttura.Tecnici
                            ' A technician node needs only SIDTecnico on its tag.
                            Dim theSIDTecnico As Guid = CType(theNodo.Tag.SIDTecnico, Guid)
                            ' Unlike the operator branch further down, GruppiSupportoOperatori is
                            ' joined directly here, without a distinct subquery. The match
                            ' includes the call's support group, so only the group the call was
                            ' assigned to counts.
                            strSQLWhere = " inner join GruppiSupportoOperatori" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto" _
                                        & "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" _
                                        & " inner join QueryRentadorTecniciComponenti" _
                                        & "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione" _
                                        & "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto" _
                                        & "   and GruppiSupportoOperatori.SIDOperatore = QueryRentadorTecniciComponenti.SIDOperatore)"
                            ' A technician can span several organizations, so only the technician
                            ' id filters here.
                            strSQLWhere &= " where QueryRentadorTecniciComponenti.SIDTecnico = '" & theSIDTecnico.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            ' The date fragment follows the closure test.
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            ' A technician can cover several organizations, so the description key
                            ' can separate groups of rows.
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The count carries both joins, so a call joining several technician
                            ' component rows is counted once per row, as it is listed once per
                            ' row.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' This rebuilds the technician chain for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join GruppiSupportoOperatori" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto" _
                                        & "   and VWStoricoChiamateChiuse.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" _
                                        & " inner join QueryRentadorTecniciComponenti" _
                                        & "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione" _
                                        & "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto" _
                                        & "   and GruppiSupportoOperatori.SIDOperatore = QueryRentadorTecniciComponenti.SIDOperatore)"
                            ' The view's filters: technician id and closure.
                            strSQLWhere &= " where QueryRentadorTecniciComponenti.SIDTecnico = '" & theSIDTecnico.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the technician node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The technician chain for the third source.
                            strSQLWhere = " inner join GruppiSupportoOperatori" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" _
                                        & " inner join QueryRentadorTecniciComponenti" _
                                        & "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione" _
                                        & "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto" _
                                        & "   and GruppiSupportoOperatori.SIDOperatore = QueryRentadorTecniciComponenti.SIDOperatore)"
                            ' These are the third source's technician filters.
                            strSQLWhere &= " where QueryRentadorTecniciComponenti.SIDTecnico = '" & theSIDTecnico.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count is complete for the technician node.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the technician resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_tecnico & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A general flag-1 node joins the call's SIDFlag1 to TipiFlag1, then to
                        ' QueryRentadorQGFlag1Componenti on organization and flag, then to
                        ' QueryRentadorQGFlag1. Calls with a null SIDFlag1 drop out, and no
                        ' organization filter is applied.
                        Case TipoNodoAlberoStruttura.QGFlag1
                            ' The QGFlag1 node's tag supplies SIDQGFlag1; no organization id is
                            ' read.
                            Dim theSIDQGFlag As Guid = CType(theNodo.Tag.SIDQGFlag1, Guid)
                            ' TipiFlag1 is matched on the call's organization and SIDFlag1, and
                            ' the component row must name the same organization and flag.
                            strSQLWhere = " inner join TipiFlag1" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDFlag1 = TipiFlag1.SIDFlag1)" _
                                        & " inner join QueryRentadorQGFlag1Componenti" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione" _
                                        & "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)" _
                                        & " inner join QueryRentadorQGFlag1" _
                                        & "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1"
                            ' The general flag id and closure are the only filters before the date
                            ' fragment.
                            strSQLWhere &= " where QueryRentadorQGFlag1.SIDQGFlag1 = '" & theSIDQGFlag.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The count carries the three flag joins, as does its list.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' This rebuilds the flag-1 chain for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join TipiFlag1" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDFlag1 = TipiFlag1.SIDFlag1)" _
                                        & " inner join QueryRentadorQGFlag1Componenti" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione" _
                                        & "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)" _
                                        & " inner join QueryRentadorQGFlag1" _
                                        & "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1"
                            ' The view's filters for the general flag-1 node.
                            strSQLWhere &= " where QueryRentadorQGFlag1.SIDQGFlag1 = '" & theSIDQGFlag.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the general flag-1 node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The flag-1 chain for the third source.
                            strSQLWhere = " inner join TipiFlag1" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDFlag1 = TipiFlag1.SIDFlag1)" _
                                        & " inner join QueryRentadorQGFlag1Componenti" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione" _
                                        & "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)" _
                                        & " inner join QueryRentadorQGFlag1" _
                                        & "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1"
                            ' These are the third source's general flag-1 filters.
                            strSQLWhere &= " where QueryRentadorQGFlag1.SIDQGFlag1 = '" & theSIDQGFlag.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count is complete for the general flag-1 node.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the general-flag resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_flag_generale & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' The same chain as QGFlag1 on the call's second flag column. All three
                        ' general-flag branches share one caption resource and differ only in the
                        ' node Text.
                        Case TipoNodoAlberoStruttura.QGFlag2
                            ' The QGFlag2 node's tag supplies SIDQGFlag2, stored in the same local
                            ' name the flag-1 branch uses.
                            Dim theSIDQGFlag As Guid = CType(theNodo.Tag.SIDQGFlag2, Guid)
                            ' The chain reads the call's SIDFlag2 through TipiFlag2 and the flag-2
                            ' component tables.
                            strSQLWhere = " inner join TipiFlag2" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDFlag2 = TipiFlag2.SIDFlag2)" _
                                        & " inner join QueryRentadorQGFlag2Componenti" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione" _
                                        & "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)" _
                                        & " inner join QueryRentadorQGFlag2" _
                                        & "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2"
                            ' The general flag-2 id and closure, followed by the dates.
                            strSQLWhere &= " where QueryRentadorQGFlag2.SIDQGFlag2 = '" & theSIDQGFlag.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The count with the flag-2 joins.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The flag-2 chain for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join TipiFlag2" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDFlag2 = TipiFlag2.SIDFlag2)" _
                                        & " inner join QueryRentadorQGFlag2Componenti" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione" _
                                        & "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)" _
                                        & " inner join QueryRentadorQGFlag2" _
                                        & "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2"
                            ' The view's general flag-2 filters.
                            strSQLWhere &= " where QueryRentadorQGFlag2.SIDQGFlag2 = '" & theSIDQGFlag.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the general flag-2 node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The flag-2 chain for the third source.
                            strSQLWhere = " inner join TipiFlag2" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDFlag2 = TipiFlag2.SIDFlag2)" _
                                        & " inner join QueryRentadorQGFlag2Componenti" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione" _
                                        & "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)" _
                                        & " inner join QueryRentadorQGFlag2" _
                                        & "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2"
                            ' These are the third source's general flag-2 filters.
                            strSQLWhere &= " where QueryRentadorQGFlag2.SIDQGFlag2 = '" & theSIDQGFlag.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption resource is shared with the other general-flag branches.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_flag_generale & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' The same chain on the third flag column.
                        Case TipoNodoAlberoStruttura.QGFlag3
                            ' The QGFlag3 node's tag supplies SIDQGFlag3.
                            Dim theSIDQGFlag As Guid = CType(theNodo.Tag.SIDQGFlag3, Guid)
                            ' The chain reads the call's SIDFlag3 through TipiFlag3 and the flag-3
                            ' component tables.
                            strSQLWhere = " inner join TipiFlag3" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDFlag3 = TipiFlag3.SIDFlag3)" _
                                        & " inner join QueryRentadorQGFlag3Componenti" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione" _
                                        & "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)" _
                                        & " inner join QueryRentadorQGFlag3" _
                                        & "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3"
                            ' The general flag-3 id and closure, followed by the dates.
                            strSQLWhere &= " where QueryRentadorQGFlag3.SIDQGFlag3 = '" & theSIDQGFlag.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The count with the flag-3 joins.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The flag-3 chain for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join TipiFlag3" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDFlag3 = TipiFlag3.SIDFlag3)" _
                                        & " inner join QueryRentadorQGFlag3Componenti" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione" _
                                        & "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)" _
                                        & " inner join QueryRentadorQGFlag3" _
                                        & "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3"
                            ' The view's general flag-3 filters.
                            strSQLWhere &= " where QueryRentadorQGFlag3.SIDQGFlag3 = '" & theSIDQGFlag.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the general flag-3 node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The flag-3 chain for the third source.
                            strSQLWhere = " inner join TipiFlag3" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDFlag3 = TipiFlag3.SIDFlag3)" _
                                        & " inner join QueryRentadorQGFlag3Componenti" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione" _
                                        & "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)" _
                                        & " inner join QueryRentadorQGFlag3" _
                                        & "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3"
                            ' These are the third source's general flag-3 filters.
                            strSQLWhere &= " where QueryRentadorQGFlag3.SIDQGFlag3 = '" & theSIDQGFlag.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the shared general-flag resource plus the node's
                            ' Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_flag_generale & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A supplier node filters on Hardware.SIDFornitore without joining a
                        ' supplier table. The hardware row must exist, but no supplier row is
                        ' required.
                        Case TipoNodoAlberoStruttura.Fornitori
                            ' SIDOrganizzazione must be present on the tag of a supplier node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The supplier id is compared with Hardware.SIDFornitore below.
                            Dim theSIDFornitore As Guid = CType(theNodo.Tag.SIDFornitore, Guid)
                            ' Hardware is matched on both organization and hardware id. This is
                            ' the only join needed for a column held on the hardware row.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)"
                            ' The call's organization, the supplier on the hardware row, and
                            ' closure.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDFornitore = '" & theSIDFornitore.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The supplier count carries the Hardware join, so calls whose
                            ' hardware row is missing are left out.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The supplier join for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)"
                            ' The view's supplier filters.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDFornitore = '" & theSIDFornitore.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the supplier node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The supplier join for the third source.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)"
                            ' These are the third source's supplier filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDFornitore = '" & theSIDFornitore.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the supplier resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_fornitore & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A hardware-type node joins TipiHardware, so hardware whose type has no
                        ' TipiHardware row for the same organization is excluded. The filter
                        ' itself reads Hardware.SIDTipoHardware.
                        Case TipoNodoAlberoStruttura.TipiHardware
                            ' SIDOrganizzazione must be present on the tag of a hardware-type
                            ' node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The type id is compared with Hardware.SIDTipoHardware below.
                            Dim theSIDTipoHardware As Guid = CType(theNodo.Tag.SIDTipoHardware, Guid)
                            ' Hardware is matched on organization and id, then TipiHardware on the
                            ' hardware's organization and type.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join TipiHardware" _
                                        & "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)"
                            ' The call's organization, the hardware type, and closure.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDTipoHardware = '" & theSIDTipoHardware.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The type count carries both joins, matching its list.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The type chain for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join TipiHardware" _
                                        & "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)"
                            ' The view's hardware-type filters.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDTipoHardware = '" & theSIDTipoHardware.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the hardware-type node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The type chain for the third source.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join TipiHardware" _
                                        & "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)"
                            ' These are the third source's hardware-type filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDTipoHardware = '" & theSIDTipoHardware.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the hardware-type resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_tipo_hardware & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A producer node also joins TipiHardware, so a call is listed only when
                        ' its hardware has both a type row and a producer row. The filter is on
                        ' Hardware.SIDProduttoreHardware.
                        Case TipoNodoAlberoStruttura.ProduttoriHardware
                            ' SIDOrganizzazione must be present on the tag of a producer node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The producer id is compared with Hardware.SIDProduttoreHardware
                            ' below.
                            Dim theSIDProduttoreHardware As Guid = CType(theNodo.Tag.SIDProduttoreHardware, Guid)
                            ' The chain is Hardware, then TipiHardware and ProduttoriHardware,
                            ' each matched within the hardware's organization.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join TipiHardware" _
                                        & "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" _
                                        & " inner join ProduttoriHardware" _
                                        & "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)"
                            ' The call's organization, the producer on the hardware row, and
                            ' closure.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDProduttoreHardware = '" & theSIDProduttoreHardware.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The producer count carries the three joins.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The producer chain for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join TipiHardware" _
                                        & "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" _
                                        & " inner join ProduttoriHardware" _
                                        & "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)"
                            ' The view's producer filters.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDProduttoreHardware = '" & theSIDProduttoreHardware.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the producer node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The producer chain for the third source.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join TipiHardware" _
                                        & "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" _
                                        & " inner join ProduttoriHardware" _
                                        & "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)"
                            ' These are the third source's producer filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDProduttoreHardware = '" & theSIDProduttoreHardware.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the producer resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_produttore_hardware & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A model node requires type, producer and model rows for the hardware,
                        ' each matched within the same organization.
                        Case TipoNodoAlberoStruttura.ModelliHardware
                            ' SIDOrganizzazione must be present on the tag of a model node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The model id is compared with Hardware.SIDModelloHardware below.
                            Dim theSIDModelloHardware As Guid = CType(theNodo.Tag.SIDModelloHardware, Guid)
                            ' The chain runs Hardware, TipiHardware, ProduttoriHardware,
                            ' ModelliHardware, each step inner and matched on the hardware's
                            ' organization.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join TipiHardware" _
                                        & "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" _
                                        & " inner join ProduttoriHardware" _
                                        & "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" _
                                        & " inner join ModelliHardware" _
                                        & "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)"
                            ' The call's organization, the model on the hardware row, and closure.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDModelloHardware = '" & theSIDModelloHardware.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The model count carries all four joins, so a missing type or
                            ' producer row removes the call from the count as well.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The model chain for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join TipiHardware" _
                                        & "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" _
                                        & " inner join ProduttoriHardware" _
                                        & "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" _
                                        & " inner join ModelliHardware" _
                                        & "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)"
                            ' The view's model filters.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDModelloHardware = '" & theSIDModelloHardware.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the model node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The model chain for the third source.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join TipiHardware" _
                                        & "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" _
                                        & " inner join ProduttoriHardware" _
                                        & "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" _
                                        & " inner join ModelliHardware" _
                                        & "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)"
                            ' These are the third source's model filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDModelloHardware = '" & theSIDModelloHardware.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the model resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_modello_hardware & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A first-level cost centre node matches CentriCosto on organization and
                        ' centre id.
                        Case TipoNodoAlberoStruttura.CentriCosto
                            ' SIDOrganizzazione must be present on the tag of a first-level cost
                            ' centre node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The centre id is compared with Hardware.SIDCentroCosto below.
                            Dim theSIDCentroCosto As Guid = CType(theNodo.Tag.SIDCentroCosto, Guid)
                            ' Hardware is matched on the call's organization and hardware id, then
                            ' CentriCosto on the hardware's organization and centre.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join CentriCosto" _
                                        & "   on (Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione" _
                                        & "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto)"
                            ' The call's organization, the centre on the hardware row, and
                            ' closure. Hardware in any sub-centre of that centre also matches.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDCentroCosto = '" & theSIDCentroCosto.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The first-level count carries both joins.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The first-level chain for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join CentriCosto" _
                                        & "   on (Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione" _
                                        & "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto)"
                            ' The view's first-level filters.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDCentroCosto = '" & theSIDCentroCosto.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the first-level node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The first-level chain for the third source.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join CentriCosto" _
                                        & "   on (Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione" _
                                        & "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto)"
                            ' These are the third source's first-level filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDCentroCosto = '" & theSIDCentroCosto.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the first-level cost centre resource plus the node's
                            ' Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_centro_di_costo_di_primo_livello & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A second-level cost centre is joined together with its parent:
                        ' organization, first-level id and second-level id. Only the second-level
                        ' id is filtered.
                        Case TipoNodoAlberoStruttura.CentriSubCosto
                            ' SIDOrganizzazione must be present on the tag of a second-level cost
                            ' centre node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The second-level id is compared with Hardware.SIDCentroSubCosto
                            ' below. The first-level id is not read from the tag.
                            Dim theSIDCentroSubCosto As Guid = CType(theNodo.Tag.SIDCentroSubCosto, Guid)
                            ' CentriSubCosto must have a row matching the hardware's organization,
                            ' first-level id and second-level id together.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join CentriSubCosto" _
                                        & "   on (Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione" _
                                        & "   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto" _
                                        & "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)"
                            ' The call's organization, the second-level id on the hardware row,
                            ' and closure.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDCentroSubCosto = '" & theSIDCentroSubCosto.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The second-level count carries both joins.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The second-level chain for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join CentriSubCosto" _
                                        & "   on (Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione" _
                                        & "   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto" _
                                        & "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)"
                            ' The view's second-level filters.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDCentroSubCosto = '" & theSIDCentroSubCosto.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the second-level node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The second-level chain for the third source.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join CentriSubCosto" _
                                        & "   on (Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione" _
                                        & "   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto" _
                                        & "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)"
                            ' These are the third source's second-level filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDCentroSubCosto = '" & theSIDCentroSubCosto.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the second-level cost centre resource plus the node's
                            ' Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_centro_di_costo_di_secondo_livello & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A third-level cost centre is matched on the organization and all three
                        ' level ids. Only the third-level id from the tag is filtered.
                        Case TipoNodoAlberoStruttura.CentriSubSubCosto
                            ' SIDOrganizzazione must be present on the tag of a third-level cost
                            ' centre node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The third-level id is compared with Hardware.SIDCentroSubSubCosto
                            ' below.
                            Dim theSIDCentroSubSubCosto As Guid = CType(theNodo.Tag.SIDCentroSubSubCosto, Guid)
                            ' The parenthesis closes after the first-level match, but the two
                            ' following "and" terms still belong to the on clause, because the
                            ' where clause is appended only later.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join CentriSubSubCosto" _
                                        & "   on (Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione" _
                                        & "   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto)" _
                                        & "   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto" _
                                        & "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto"
                            ' The call's organization, the third-level id on the hardware row, and
                            ' closure.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDCentroSubSubCosto = '" & theSIDCentroSubSubCosto.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The third-level count carries both joins.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The third-level chain for VWStoricoChiamateChiuse, with the same
                            ' parenthesis layout.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join CentriSubSubCosto" _
                                        & "   on (Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione" _
                                        & "   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto)" _
                                        & "   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto" _
                                        & "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto"
                            ' The view's third-level filters.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDCentroSubSubCosto = '" & theSIDCentroSubSubCosto.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the third-level node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The third-level chain for the third source.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join CentriSubSubCosto" _
                                        & "   on (Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione" _
                                        & "   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto)" _
                                        & "   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto" _
                                        & "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto"
                            ' These are the third source's third-level filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDCentroSubSubCosto = '" & theSIDCentroSubSubCosto.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the third-level cost centre resource plus the node's
                            ' Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_centro_di_costo_di_terzo_livello & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A contract node filters on the contract joined through Contratti within
                        ' the call's organization.
                        Case TipoNodoAlberoStruttura.Contratti
                            ' SIDOrganizzazione must be present on the tag of a contract node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The contract id is compared with Contratti.SIDContratto below.
                            Dim theSIDContratto As Guid = CType(theNodo.Tag.SIDContratto, Guid)
                            ' Contratti is matched on the call's own organization and contract. No
                            ' hardware join is needed.
                            strSQLWhere = " inner join Contratti" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Contratti.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDContratto = Contratti.SIDContratto)"
                            ' The call's organization, the contract and closure. Through the join,
                            ' the contract id equals the call's SIDContratto.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Contratti.SIDContratto = '" & theSIDContratto.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The contract count carries the Contratti join.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The contract join for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join Contratti" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Contratti.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDContratto = Contratti.SIDContratto)"
                            ' The view's contract filters.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Contratti.SIDContratto = '" & theSIDContratto.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the contract node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The contract join for the third source.
                            strSQLWhere = " inner join Contratti" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Contratti.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDContratto = Contratti.SIDContratto)"
                            ' These are the third source's contract filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Contratti.SIDContratto = '" & theSIDContratto.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the contract resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_contratto & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' The tag must carry organization, contract and coverage ids. The filters
                        ' read the call's own columns. The joins also require the contract row,
                        ' and a ContrattiTipiCopertura row for that contract and coverage.
                        Case TipoNodoAlberoStruttura.ContrattiTipiCopertura
                            ' SIDOrganizzazione is the first of the three ids a coverage node's
                            ' tag must supply.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The contract id is compared with the call's SIDContratto.
                            Dim theSIDContratto As Guid = CType(theNodo.Tag.SIDContratto, Guid)
                            ' The coverage id is compared with the call's SIDCopertura.
                            Dim theSIDCopertura As Guid = CType(theNodo.Tag.SIDCopertura, Guid)
                            ' Two joins: Contratti on organization and contract, then
                            ' ContrattiTipiCopertura on organization, contract and coverage.
                            strSQLWhere = " inner join Contratti" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Contratti.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDContratto = Contratti.SIDContratto)" _
                                        & " inner join ContrattiTipiCopertura" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDContratto = ContrattiTipiCopertura.SIDContratto" _
                                        & "   and StoricoChiamate.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)"
                            ' All three ids and closure are tested on the call's own columns
                            ' before the dates.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and StoricoChiamate.SIDContratto = '" & theSIDContratto.ToString & "'" _
                                         & "   and StoricoChiamate.SIDCopertura = '" & theSIDCopertura.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The coverage count carries both joins.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The coverage chain for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join Contratti" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Contratti.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDContratto = Contratti.SIDContratto)" _
                                        & " inner join ContrattiTipiCopertura" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDContratto = ContrattiTipiCopertura.SIDContratto" _
                                        & "   and VWStoricoChiamateChiuse.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)"
                            ' The view's four filters, with the same three ids.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.SIDContratto = '" & theSIDContratto.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.SIDCopertura = '" & theSIDCopertura.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the coverage node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The coverage chain for the third source.
                            strSQLWhere = " inner join Contratti" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Contratti.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDContratto = Contratti.SIDContratto)" _
                                        & " inner join ContrattiTipiCopertura" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDContratto = ContrattiTipiCopertura.SIDContratto" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)"
                            ' These are the third source's coverage filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.SIDContratto = '" & theSIDContratto.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.SIDCopertura = '" & theSIDCopertura.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the coverage resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_tipo_copertura & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' The same as the coverage branch, with the priority: the call's contract
                        ' and priority must also have a row in ContrattiTipiPriorità.
                        Case TipoNodoAlberoStruttura.ContrattiTipiPriorità
                            ' SIDOrganizzazione is the first of the three ids a priority node's
                            ' tag must supply.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The contract id is compared with the call's SIDContratto.
                            Dim theSIDContratto As Guid = CType(theNodo.Tag.SIDContratto, Guid)
                            ' The priority id is compared with the call's SIDPriorità.
                            Dim theSIDPriorità As Guid = CType(theNodo.Tag.SIDPriorità, Guid)
                            ' Contratti, then ContrattiTipiPriorità on organization, contract and
                            ' priority.
                            strSQLWhere = " inner join Contratti" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Contratti.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDContratto = Contratti.SIDContratto)" _
                                        & " inner join ContrattiTipiPriorità" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDContratto = ContrattiTipiPriorità.SIDContratto" _
                                        & "   and StoricoChiamate.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)"
                            ' All three ids and closure are tested on the call's own columns.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and StoricoChiamate.SIDContratto = '" & theSIDContratto.ToString & "'" _
                                         & "   and StoricoChiamate.SIDPriorità = '" & theSIDPriorità.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The priority count carries both joins.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The priority chain for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join Contratti" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Contratti.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDContratto = Contratti.SIDContratto)" _
                                        & " inner join ContrattiTipiPriorità" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDContratto = ContrattiTipiPriorità.SIDContratto" _
                                        & "   and VWStoricoChiamateChiuse.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)"
                            ' The view's priority filters.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.SIDContratto = '" & theSIDContratto.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.SIDPriorità = '" & theSIDPriorità.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the priority node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The priority chain for the third source.
                            strSQLWhere = " inner join Contratti" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Contratti.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDContratto = Contratti.SIDContratto)" _
                                        & " inner join ContrattiTipiPriorità" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDContratto = ContrattiTipiPriorità.SIDContratto" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)"
                            ' These are the third source's priority filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.SIDContratto = '" & theSIDContratto.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.SIDPriorità = '" & theSIDPriorità.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the priority resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_tipo_priorità & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A support-group node filters on the call's own SIDGruppoSupporto. The
                        ' join also requires the GruppiSupporto row.
                        Case TipoNodoAlberoStruttura.GruppiSupporto
                            ' SIDOrganizzazione must be present on the tag of a support-group
                            ' node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The group id is compared with the call's SIDGruppoSupporto.
                            Dim theSIDGruppoSupporto As Guid = CType(theNodo.Tag.SIDGruppoSupporto, Guid)
                            ' GruppiSupporto is matched on the call's organization and group; no
                            ' operator table is joined here.
                            strSQLWhere = " inner join GruppiSupporto" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"
                            ' The call's organization, group and closure, followed by the dates.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and StoricoChiamate.SIDGruppoSupporto = '" & theSIDGruppoSupporto.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The support-group count carries the GruppiSupporto join.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The support-group join for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join GruppiSupporto" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"
                            ' The view's support-group filters.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.SIDGruppoSupporto = '" & theSIDGruppoSupporto.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the support-group node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The support-group join for the third source.
                            strSQLWhere = " inner join GruppiSupporto" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"
                            ' These are the third source's support-group filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = '" & theSIDGruppoSupporto.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the support-group resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_gruppo_supporto & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' The tag must carry organization, support group and operator ids. The
                        ' user then chooses between listing for this group only or for all groups.
                        Case TipoNodoAlberoStruttura.GruppiSupportoOperatori
                            ' SIDOrganizzazione is the first of three ids read from an operator
                            ' node's tag.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The group id is used only when the user picks the per-group list.
                            Dim theSIDGruppoSupporto As Guid = CType(theNodo.Tag.SIDGruppoSupporto, Guid)
                            ' The operator id is compared with the derived table's SIDOperatore.
                            Dim theSIDOperatore As Guid = CType(theNodo.Tag.SIDOperatore, Guid)
                            ' A second dialog is created only for this node type, after both date
                            ' prompts.
                            Dim theDialog As New FormDialogSelezioneGenerico
                            ' This holds the button chosen in the dialog and decides, in all three
                            ' sources, whether the group filter is added.
                            Dim theRisposta As DialogSelezioneGenericoBottoni
                            ' BUTTON_1 limits the list to the node's group. Any other button
                            ' except BUTTON_NONE lists the operator's calls across every group of
                            ' the organization.
                            theRisposta = theDialog.ShowDialogConDati(My.Resources.Selezionare_il_tipo_di_elenco_desiderato,
                                                                      My.Resources.Vuoi_visualizzare_l_elenco_dei_ticket_per_gruppo_oppure_per_tutti_i_gruppi,
                                                                      My.Resources.Per_gruppo,
                                                                      My.Resources.Per_tutti_i_gruppi)
                            ' The dialog is disposed right after its answer is read; theRisposta
                            ' keeps the choice.
                            theDialog.Dispose()
                            ' DoEvents lets window messages queued by the closing dialog run
                            ' before the query text is built.
                            Application.DoEvents()
                            ' The user has already answered the confirmation and both date prompts
                            ' by this point. Closing this dialog without a choice still ends the
                            ' method and raises nothing.
                            If theRisposta = DialogSelezioneGenericoBottoni.BUTTON_NESSUNO Then
                                ' Leaving here still disposes the date form through End Using. The
                                ' queries built so far are discarded and no event is raised.
                                Exit Sub
                            End If
                            ' GruppiSupportoOperatori is matched on organization and on
                            ' SIDOperatoreAssegnato equal to SIDOperatoreNT, not on the group.
                            ' When a group limit is wanted, it is applied to the call's own
                            ' SIDGruppoSupporto below.
                            strSQLWhere = " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT, SIDOperatore from GruppiSupportoOperatori) as GruppiSupportoOperatori" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                            ' The where clause opens with the organization alone; the optional
                            ' group test and the operator test are appended next.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            ' The dialog choice must be applied the same way to all three sources.
                            ' Each source block repeats this test.
                            If theRisposta = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                                ' With BUTTON_1 the call must also carry the node's group. Without
                                ' it, calls assigned to this operator in any group of the
                                ' organization match.
                                strSQLWhere &= "   and StoricoChiamate.SIDGruppoSupporto = '" & theSIDGruppoSupporto.ToString & "'"
                            End If
                            ' The node's operator is selected through
                            ' GruppiSupportoOperatori.SIDOperatore, not through the assigned SID
                            ' directly.
                            strSQLWhere &= "   and GruppiSupportoOperatori.SIDOperatore = '" & theSIDOperatore.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            ' The date fragment follows the closure test, after the optional group
                            ' filter.
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The derived table yields one row per organization, operator and
                            ' login pairing, so a call is counted once even when the operator
                            ' belongs to several groups.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' This rebuilds the distinct derived table for
                            ' VWStoricoChiamateChiuse. The alias GruppiSupportoOperatori hides the
                            ' real table name within this query.
                            strSQLWhere = " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT, SIDOperatore from GruppiSupportoOperatori) as GruppiSupportoOperatori" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                            ' The view's organization filter opens its where clause.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            ' The same button test is repeated, so the view gets the group filter
                            ' exactly when the table did.
                            If theRisposta = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                                strSQLWhere &= "   and VWStoricoChiamateChiuse.SIDGruppoSupporto = '" & theSIDGruppoSupporto.ToString & "'"
                            End If
                            ' The view's operator and closure filters.
                            strSQLWhere &= "   and GruppiSupportoOperatori.SIDOperatore = '" & theSIDOperatore.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the operator node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The derived table for the third source.
                            strSQLWhere = " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT, SIDOperatore from GruppiSupportoOperatori) as GruppiSupportoOperatori" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                            ' The third source's organization filter.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            ' The third and last repetition of the button test.
                            If theRisposta = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                                strSQLWhere &= "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = '" & theSIDGruppoSupporto.ToString & "'"
                            End If
                            ' These are the third source's operator and closure filters.
                            strSQLWhere &= "   and GruppiSupportoOperatori.SIDOperatore = '" & theSIDOperatore.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count is complete for the operator node.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the operator resource plus the node's Text, whichever
                            ' button was chosen.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_operatore & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A failure-type node filters on the call's SIDGuasto. The join also
                        ' requires the TipiGuasto row.
                        Case TipoNodoAlberoStruttura.TipiGuasto
                            ' SIDOrganizzazione must be present on the tag of a failure-type node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The failure id is compared with the call's SIDGuasto.
                            Dim theSIDGuasto As Guid = CType(theNodo.Tag.SIDGuasto, Guid)
                            ' TipiGuasto is matched on the call's organization and failure type.
                            strSQLWhere = " inner join TipiGuasto" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = TipiGuasto.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDGuasto = TipiGuasto.SIDGuasto)"
                            ' The call's organization, failure type and closure.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and StoricoChiamate.SIDGuasto = '" & theSIDGuasto.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The failure-type count carries the TipiGuasto join.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The failure-type join for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join TipiGuasto" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = TipiGuasto.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDGuasto = TipiGuasto.SIDGuasto)"
                            ' The view's failure-type filters.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.SIDGuasto = '" & theSIDGuasto.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the failure-type node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The failure-type join for the third source.
                            strSQLWhere = " inner join TipiGuasto" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiGuasto.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDGuasto = TipiGuasto.SIDGuasto)"
                            ' These are the third source's failure-type filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.SIDGuasto = '" & theSIDGuasto.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the failure-type resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_tipo_guasto & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A suspension-type node filters on the call's SIDSospensione. Calls never
                        ' suspended have no value there and drop out.
                        Case TipoNodoAlberoStruttura.TipiSospensione
                            ' SIDOrganizzazione must be present on the tag of a suspension-type
                            ' node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The suspension id is compared with the call's SIDSospensione.
                            Dim theSIDSospensione As Guid = CType(theNodo.Tag.SIDSospensione, Guid)
                            ' TipiSospensione is matched on the call's organization and suspension
                            ' type.
                            strSQLWhere = " inner join TipiSospensione" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDSospensione = TipiSospensione.SIDSospensione)"
                            ' The call's organization, suspension type and closure.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and StoricoChiamate.SIDSospensione = '" & theSIDSospensione.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The suspension-type count carries the join.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The suspension-type join for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join TipiSospensione" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDSospensione = TipiSospensione.SIDSospensione)"
                            ' The view's suspension-type filters.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.SIDSospensione = '" & theSIDSospensione.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the suspension-type node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The suspension-type join for the third source.
                            strSQLWhere = " inner join TipiSospensione" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDSospensione = TipiSospensione.SIDSospensione)"
                            ' These are the third source's suspension-type filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.SIDSospensione = '" & theSIDSospensione.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the suspension-type resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_tipo_sospensione & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' A repair-type node filters on the call's SIDRiparazione, with the
                        ' TipiRiparazione row required.
                        Case TipoNodoAlberoStruttura.TipiRiparazione
                            ' SIDOrganizzazione must be present on the tag of a repair-type node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The repair id is compared with the call's SIDRiparazione.
                            Dim theSIDRiparazione As Guid = CType(theNodo.Tag.SIDRiparazione, Guid)
                            ' TipiRiparazione is matched on the call's organization and repair
                            ' type.
                            strSQLWhere = " inner join TipiRiparazione" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = TipiRiparazione.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDRiparazione = TipiRiparazione.SIDRiparazione)"
                            ' The call's organization, repair type and closure.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and StoricoChiamate.SIDRiparazione = '" & theSIDRiparazione.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The repair-type count carries the join.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The repair-type join for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join TipiRiparazione" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = TipiRiparazione.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDRiparazione = TipiRiparazione.SIDRiparazione)"
                            ' The view's repair-type filters.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.SIDRiparazione = '" & theSIDRiparazione.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the repair-type node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The repair-type join for the third source.
                            strSQLWhere = " inner join TipiRiparazione" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiRiparazione.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDRiparazione = TipiRiparazione.SIDRiparazione)"
                            ' These are the third source's repair-type filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.SIDRiparazione = '" & theSIDRiparazione.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the repair-type resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_tipo_riparazione & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' This flag belongs to the hardware, not to the call: it is read from
                        ' Hardware.SIDFlag1Hardware, and TipiFlag1Hardware must hold a row for it.
                        Case TipoNodoAlberoStruttura.Flag1Hardware
                            ' SIDOrganizzazione must be present on the tag of a hardware flag-1
                            ' node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The tag's SIDFlag1Hardware is held in a local name shared with the
                            ' flag-2 and flag-3 hardware branches.
                            Dim theSIDFlagHardware As Guid = CType(theNodo.Tag.SIDFlag1Hardware, Guid)
                            ' Hardware is matched on the call's organization and id, then
                            ' TipiFlag1Hardware on the hardware's organization and flag.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join TipiFlag1Hardware" _
                                        & "   on (Hardware.SIDOrganizzazione = TipiFlag1Hardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDFlag1Hardware = TipiFlag1Hardware.SIDFlag1Hardware)"
                            ' The call's organization, the flag on the hardware row, and closure.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDFlag1Hardware = '" & theSIDFlagHardware.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The hardware flag-1 count carries both joins.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The hardware flag-1 chain for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join TipiFlag1Hardware" _
                                        & "   on (Hardware.SIDOrganizzazione = TipiFlag1Hardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDFlag1Hardware = TipiFlag1Hardware.SIDFlag1Hardware)"
                            ' The view's hardware flag-1 filters.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDFlag1Hardware = '" & theSIDFlagHardware.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the hardware flag-1 node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The hardware flag-1 chain for the third source.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join TipiFlag1Hardware" _
                                        & "   on (Hardware.SIDOrganizzazione = TipiFlag1Hardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDFlag1Hardware = TipiFlag1Hardware.SIDFlag1Hardware)"
                            ' These are the third source's hardware flag-1 filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDFlag1Hardware = '" & theSIDFlagHardware.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption uses the flag resource, which the hardware-flag and
                            ' call-flag branches share.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_flag & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' Hardware flag 2, with the same pattern as Flag1Hardware.
                        Case TipoNodoAlberoStruttura.Flag2Hardware
                            ' SIDOrganizzazione must be present on the tag of a hardware flag-2
                            ' node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The tag's SIDFlag2Hardware is compared with
                            ' Hardware.SIDFlag2Hardware below.
                            Dim theSIDFlagHardware As Guid = CType(theNodo.Tag.SIDFlag2Hardware, Guid)
                            ' Hardware, then TipiFlag2Hardware on the hardware's organization and
                            ' second flag.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join TipiFlag2Hardware" _
                                        & "   on (Hardware.SIDOrganizzazione = TipiFlag2Hardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDFlag2Hardware = TipiFlag2Hardware.SIDFlag2Hardware)"
                            ' The call's organization, the second hardware flag, and closure.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDFlag2Hardware = '" & theSIDFlagHardware.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The hardware flag-2 count carries both joins.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The hardware flag-2 chain for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join TipiFlag2Hardware" _
                                        & "   on (Hardware.SIDOrganizzazione = TipiFlag2Hardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDFlag2Hardware = TipiFlag2Hardware.SIDFlag2Hardware)"
                            ' The view's hardware flag-2 filters.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDFlag2Hardware = '" & theSIDFlagHardware.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the hardware flag-2 node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The hardware flag-2 chain for the third source.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join TipiFlag2Hardware" _
                                        & "   on (Hardware.SIDOrganizzazione = TipiFlag2Hardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDFlag2Hardware = TipiFlag2Hardware.SIDFlag2Hardware)"
                            ' These are the third source's hardware flag-2 filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDFlag2Hardware = '" & theSIDFlagHardware.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the shared flag resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_flag & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' Hardware flag 3, with the same pattern as Flag1Hardware.
                        Case TipoNodoAlberoStruttura.Flag3Hardware
                            ' SIDOrganizzazione must be present on the tag of a hardware flag-3
                            ' node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The tag's SIDFlag3Hardware is compared with
                            ' Hardware.SIDFlag3Hardware below.
                            Dim theSIDFlagHardware As Guid = CType(theNodo.Tag.SIDFlag3Hardware, Guid)
                            ' Hardware, then TipiFlag3Hardware on the hardware's organization and
                            ' third flag.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join TipiFlag3Hardware" _
                                        & "   on (Hardware.SIDOrganizzazione = TipiFlag3Hardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDFlag3Hardware = TipiFlag3Hardware.SIDFlag3Hardware)"
                            ' The call's organization, the third hardware flag, and closure.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDFlag3Hardware = '" & theSIDFlagHardware.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The hardware flag-3 count carries both joins.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The hardware flag-3 chain for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join TipiFlag3Hardware" _
                                        & "   on (Hardware.SIDOrganizzazione = TipiFlag3Hardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDFlag3Hardware = TipiFlag3Hardware.SIDFlag3Hardware)"
                            ' The view's hardware flag-3 filters.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDFlag3Hardware = '" & theSIDFlagHardware.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the hardware flag-3 node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The hardware flag-3 chain for the third source.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" _
                                        & " inner join TipiFlag3Hardware" _
                                        & "   on (Hardware.SIDOrganizzazione = TipiFlag3Hardware.SIDOrganizzazione" _
                                        & "   and Hardware.SIDFlag3Hardware = TipiFlag3Hardware.SIDFlag3Hardware)"
                            ' These are the third source's hardware flag-3 filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and Hardware.SIDFlag3Hardware = '" & theSIDFlagHardware.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the shared flag resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_flag & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' Only the organization is read from the tag. The workstation is fixed by
                        ' GUID_POSTAZIONE_CARICO, and the caption is the same one the Postazioni
                        ' branch uses.
                        Case TipoNodoAlberoStruttura.PostazioneCarico
                            ' --------------------------------------------------
                            ' RICHIESTA DI TUTTE LE CHIAMATE PER LA POSTAZIONE IN ESAME
                            ' --------------------------------------------------
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' These are the same two joins as the Postazioni branch: Hardware on
                            ' id alone, then Postazioni on the hardware's organization and
                            ' workstation.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" _
                                        & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            ' This branch builds its where clause one condition per statement.
                            ' Each piece after the first starts with "   and", so the order of the
                            ' appends does not matter.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            ' The workstation id is GUID_POSTAZIONE_CARICO's text in every source,
                            ' whatever workstation the tag might hold.
                            strSQLWhere &= "   and Postazioni.SIDPostazione = '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                            ' Closure comes last before the date fragment, as in the other
                            ' branches.
                            strSQLWhere &= "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The count carries the same joins and fixed workstation id as the
                            ' list.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The fixed-workstation joins for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" _
                                        & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            ' The view's organization condition.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            ' The same fixed workstation id for the first view.
                            strSQLWhere &= "   and Postazioni.SIDPostazione = '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                            strSQLWhere &= "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the fixed workstation.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The fixed-workstation joins for the third source.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" _
                                        & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            ' The third source's organization condition.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            strSQLWhere &= "   and Postazioni.SIDPostazione = '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                            strSQLWhere &= "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count is complete for this fixed workstation.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the workstation resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_postazione & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' Like PostazioneCarico, but the fixed workstation id is
                        ' GUID_POSTAZIONE_SCARICO_250.
                        Case TipoNodoAlberoStruttura.PostazioneScarico250
                            ' As in PostazioneCarico, the organization is the only id read from
                            ' this node's tag.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' These are the same joins as the other fixed-workstation branch.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" _
                                        & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            ' The where clause opens with the call's organization.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            ' The workstation id is GUID_POSTAZIONE_SCARICO_250's text in every
                            ' source.
                            strSQLWhere &= "   and Postazioni.SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            ' Closure follows, then the date fragment.
                            strSQLWhere &= "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The count for this fixed workstation.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The fixed-workstation joins for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" _
                                        & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            ' The view's organization condition.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            ' The same fixed workstation id for the first view.
                            strSQLWhere &= "   and Postazioni.SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            strSQLWhere &= "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for this fixed workstation.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The fixed-workstation joins for the third source.
                            strSQLWhere = " inner join Hardware" _
                                        & "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" _
                                        & " inner join Postazioni" _
                                        & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" _
                                        & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            ' The third source's organization condition.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            strSQLWhere &= "   and Postazioni.SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            strSQLWhere &= "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count is complete for this fixed workstation.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is shared with the other workstation branches.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_postazione & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' Level 1 maps to the call's first flag column and TipiFlag1. Unlike the
                        ' general-flag branches, this is limited to one organization and to the
                        ' single flag value in the tag.
                        Case TipoNodoAlberoStruttura.FlagChiamata1Livello1
                            ' SIDOrganizzazione must be present on the tag of a call-flag level-1
                            ' node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The tag's SIDFlag1 is compared with TipiFlag1.SIDFlag1 below.
                            Dim theSIDFlag As Guid = CType(theNodo.Tag.SIDFlag1, Guid)
                            ' TipiFlag1 is matched on the call's organization and SIDFlag1. No
                            ' QueryRentador tables are involved here.
                            strSQLWhere = " inner join TipiFlag1" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDFlag1 = TipiFlag1.SIDFlag1)"
                            ' The where clause opens with the call's organization.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            ' Through the join, this flag test equals a test on the call's own
                            ' SIDFlag1.
                            strSQLWhere &= "   and TipiFlag1.SIDFlag1 = '" & theSIDFlag.ToString & "'"
                            strSQLWhere &= "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The level-1 count carries the TipiFlag1 join.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The level-1 join for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join TipiFlag1" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDFlag1 = TipiFlag1.SIDFlag1)"
                            ' The view's organization condition.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            strSQLWhere &= "   and TipiFlag1.SIDFlag1 = '" & theSIDFlag.ToString & "'"
                            strSQLWhere &= "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the level-1 node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The level-1 join for the third source.
                            strSQLWhere = " inner join TipiFlag1" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDFlag1 = TipiFlag1.SIDFlag1)"
                            ' The third source's organization condition.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            strSQLWhere &= "   and TipiFlag1.SIDFlag1 = '" & theSIDFlag.ToString & "'"
                            strSQLWhere &= "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count is complete for the level-1 node.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the flag resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_flag & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' Level 2 maps to SIDFlag2 and TipiFlag2, read from the tag's SIDFlag2.
                        Case TipoNodoAlberoStruttura.FlagChiamata1Livello2
                            ' SIDOrganizzazione must be present on the tag of a call-flag level-2
                            ' node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The tag's SIDFlag2 is compared with TipiFlag2.SIDFlag2 below.
                            Dim theSIDFlag As Guid = CType(theNodo.Tag.SIDFlag2, Guid)
                            ' TipiFlag2 is matched on the call's organization and SIDFlag2.
                            strSQLWhere = " inner join TipiFlag2" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDFlag2 = TipiFlag2.SIDFlag2)"
                            ' The where clause opens with the call's organization.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            ' The level-2 flag test, equal to a test on the call's SIDFlag2
                            ' through the join.
                            strSQLWhere &= "   and TipiFlag2.SIDFlag2 = '" & theSIDFlag.ToString & "'"
                            strSQLWhere &= "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The level-2 count carries the TipiFlag2 join.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The level-2 join for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join TipiFlag2" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDFlag2 = TipiFlag2.SIDFlag2)"
                            ' The view's organization condition.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            strSQLWhere &= "   and TipiFlag2.SIDFlag2 = '" & theSIDFlag.ToString & "'"
                            strSQLWhere &= "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the level-2 node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The level-2 join for the third source.
                            strSQLWhere = " inner join TipiFlag2" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDFlag2 = TipiFlag2.SIDFlag2)"
                            ' The third source's organization condition.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            strSQLWhere &= "   and TipiFlag2.SIDFlag2 = '" & theSIDFlag.ToString & "'"
                            strSQLWhere &= "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count is complete for the level-2 node.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the flag resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_flag & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' Level 3 maps to SIDFlag3 and TipiFlag3, read from the tag's SIDFlag3.
                        Case TipoNodoAlberoStruttura.FlagChiamata1Livello3
                            ' SIDOrganizzazione must be present on the tag of a call-flag level-3
                            ' node.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The tag's SIDFlag3 is compared with TipiFlag3.SIDFlag3 below.
                            Dim theSIDFlag As Guid = CType(theNodo.Tag.SIDFlag3, Guid)
                            ' TipiFlag3 is matched on the call's organization and SIDFlag3.
                            strSQLWhere = " inner join TipiFlag3" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.SIDFlag3 = TipiFlag3.SIDFlag3)"
                            ' The where clause opens with the call's organization.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            ' The level-3 flag test.
                            strSQLWhere &= "   and TipiFlag3.SIDFlag3 = '" & theSIDFlag.ToString & "'"
                            strSQLWhere &= "   and StoricoChiamate.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The level-3 count carries the TipiFlag3 join.
                            strSQLCount &= strSQLWhere
                            strSQLQuery &= strSQLOrder
                            ' The level-3 join for VWStoricoChiamateChiuse.
                            strSQLWhere = " inner join TipiFlag3" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.SIDFlag3 = TipiFlag3.SIDFlag3)"
                            ' The view's organization condition.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            strSQLWhere &= "   and TipiFlag3.SIDFlag3 = '" & theSIDFlag.ToString & "'"
                            strSQLWhere &= "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' The view's count for the level-3 node.
                            strProstChiamateChiuseCount &= strSQLWhere
                            strProstChiamateChiuse &= strSQLOrder
                            ' The level-3 join for the third source.
                            strSQLWhere = " inner join TipiFlag3" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.SIDFlag3 = TipiFlag3.SIDFlag3)"
                            ' The third source's organization condition.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'"
                            strSQLWhere &= "   and TipiFlag3.SIDFlag3 = '" & theSIDFlag.ToString & "'"
                            strSQLWhere &= "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count is complete for the level-3 node.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the flag resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_flag & " " & theNodo.Text
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' The tag must carry the organization and the accessory service id.
                        Case TipoNodoAlberoStruttura.ServiziAccessoriLivello1
                            ' The organization id limits the calls to one organization, as the
                            ' call-key join below also requires.
                            Dim theSIDOrganizzazione As Guid = CType(theNodo.Tag.SIDOrganizzazione, Guid)
                            ' The accessory service id is compared with
                            ' StoricoChiamateServiziAccessori.SIDServizioAccessorio.
                            Dim theSIDServizioAccessorio As Guid = CType(theNodo.Tag.SIDServizioAccessorio, Guid)
                            ' This branch replaces the list query built at the top with a SELECT
                            ' DISTINCT version. SQL Server requires every ORDER BY column of a
                            ' DISTINCT select to appear in the select list, which is why this text
                            ' ends with Organizzazioni.DescrizioneOrganizzazione. The distinct
                            ' collapses the identical rows the StoricoChiamateServiziAccessori
                            ' join yields when one call holds the chosen service more than once.
                            ' These lists have one more column than the lists of every other
                            ' branch, so the host must not assume a fixed column count.
                            strSQLQuery = "Select distinct StoricoChiamate.SIDOrganizzazione," _
                                        & " StoricoChiamate.AnnoRiferimento," _
                                        & " StoricoChiamate.NumeroChiamata," _
                                        & " StoricoChiamate.SIDHardware," _
                                        & " StoricoChiamate.NomeContatto," _
                                        & " StoricoChiamate.TelefonoContatto," _
                                        & " StoricoChiamate.EMailContatto," _
                                        & " StoricoChiamate.SIDContratto," _
                                        & " StoricoChiamate.SIDPriorità," _
                                        & " StoricoChiamate.SIDCopertura," _
                                        & " StoricoChiamate.DataApertura," _
                                        & " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura," _
                                        & " StoricoChiamate.SIDGuasto," _
                                        & " StoricoChiamate.NoteGuasto," _
                                        & " StoricoChiamate.SIDGruppoSupporto," _
                                        & " StoricoChiamate.DataAssegnazione," _
                                        & " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," _
                                        & " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," _
                                        & " StoricoChiamate.DataSospensione," _
                                        & " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione," _
                                        & " StoricoChiamate.SIDSospensione," _
                                        & " StoricoChiamate.NoteSospensione," _
                                        & " StoricoChiamate.DataChiusura," _
                                        & " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura," _
                                        & " StoricoChiamate.SIDRiparazione," _
                                        & " StoricoChiamate.NoteRiparazione," _
                                        & " StoricoChiamate.SIDFlag1," _
                                        & " StoricoChiamate.NoteFlag1," _
                                        & " StoricoChiamate.SIDFlag2," _
                                        & " StoricoChiamate.NoteFlag2," _
                                        & " StoricoChiamate.SIDFlag3," _
                                        & " StoricoChiamate.NoteFlag3," _
                                        & " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica," _
                                        & " StoricoChiamate.DataModifica," _
                                        & " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione," _
                                        & "   StoricoChiamate.AnnoRiferimento," _
                                        & "   StoricoChiamate.NumeroChiamata," _
                                        & "   StoricoChiamate.SIDContratto," _
                                        & "   StoricoChiamate.SIDCopertura," _
                                        & "   StoricoChiamate.SIDPriorità," _
                                        & "   StoricoChiamate.SIDHardware," _
                                        & "   StoricoChiamate.DataApertura) as DataResponseLimite," _
                                        & " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione," _
                                        & "   StoricoChiamate.AnnoRiferimento," _
                                        & "   StoricoChiamate.NumeroChiamata," _
                                        & "   StoricoChiamate.SIDContratto," _
                                        & "   StoricoChiamate.SIDCopertura," _
                                        & "   StoricoChiamate.SIDPriorità," _
                                        & "   StoricoChiamate.SIDHardware," _
                                        & "   StoricoChiamate.DataApertura) as DataFixLimite," _
                                        & "  dbo.FNSuspensionTotalTime(StoricoChiamate.SIDOrganizzazione," _
                                        & "  StoricoChiamate.AnnoRiferimento," _
                                        & "  StoricoChiamate.NumeroChiamata) as MinutiSospensioneTotali," _
                                        & " Organizzazioni.DescrizioneOrganizzazione" _
                                        & " from StoricoChiamate" _
                                        & " inner join Organizzazioni" _
                                        & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' StoricoChiamateServiziAccessori is joined on the full call key
                            ' (organization, reference year, call number), so all service rows of
                            ' a call are candidates before the service filter.
                            strSQLWhere = " inner join StoricoChiamateServiziAccessori" _
                                        & "   on (StoricoChiamate.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" _
                                        & "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" _
                                        & "   and StoricoChiamate.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)"
                            ' The call's organization, the service and closure.
                            strSQLWhere &= " where StoricoChiamate.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & theSIDServizioAccessorio.ToString & "'" _
                                         & "   and StoricoChiamate.DataChiusura is not null"
                            ' The date fragment follows the closure test.
                            strSQLWhere &= strWhereCondition
                            ' The copy holds the service join and filters, without the order by.
                            strSQLOrder = strSQLWhere
                            ' The order by uses Organizzazioni.DescrizioneOrganizzazione, which
                            ' the reassigned select lists among its columns.
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   StoricoChiamate.AnnoRiferimento," _
                                         & "   StoricoChiamate.NumeroChiamata"
                            ' The count keeps count(*) over the joined rows, so it counts service
                            ' rows, not distinct calls. A call holding the chosen service twice
                            ' adds 2 here but appears once in the DISTINCT list.
                            strSQLCount &= strSQLWhere
                            ' This must come after the reassignment above. Appending to the
                            ' original strSQLQuery would produce a list without DISTINCT.
                            strSQLQuery &= strSQLOrder
                            ' This is rebuilt for the same reason as strSQLQuery, before the
                            ' filters are appended at the end of this block.
                            strProstChiamateChiuse = "Select distinct VWStoricoChiamateChiuse.SIDOrganizzazione," _
                                        & " VWStoricoChiamateChiuse.AnnoRiferimento," _
                                        & " VWStoricoChiamateChiuse.NumeroChiamata," _
                                        & " VWStoricoChiamateChiuse.SIDHardware," _
                                        & " VWStoricoChiamateChiuse.NomeContatto," _
                                        & " VWStoricoChiamateChiuse.TelefonoContatto," _
                                        & " VWStoricoChiamateChiuse.EMailContatto," _
                                        & " VWStoricoChiamateChiuse.SIDContratto," _
                                        & " VWStoricoChiamateChiuse.SIDPriorità," _
                                        & " VWStoricoChiamateChiuse.SIDCopertura," _
                                        & " VWStoricoChiamateChiuse.DataApertura," _
                                        & " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreApertura) as LoginOperatoreApertura," _
                                        & " VWStoricoChiamateChiuse.SIDGuasto," _
                                        & " VWStoricoChiamateChiuse.NoteGuasto," _
                                        & " VWStoricoChiamateChiuse.SIDGruppoSupporto," _
                                        & " VWStoricoChiamateChiuse.DataAssegnazione," _
                                        & " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," _
                                        & " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," _
                                        & " VWStoricoChiamateChiuse.DataSospensione," _
                                        & " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreSospensione) as LoginOperatoreSospensione," _
                                        & " VWStoricoChiamateChiuse.SIDSospensione," _
                                        & " VWStoricoChiamateChiuse.NoteSospensione," _
                                        & " VWStoricoChiamateChiuse.DataChiusura," _
                                        & " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreChiusura) as LoginOperatoreChiusura," _
                                        & " VWStoricoChiamateChiuse.SIDRiparazione," _
                                        & " VWStoricoChiamateChiuse.NoteRiparazione," _
                                        & " VWStoricoChiamateChiuse.SIDFlag1," _
                                        & " VWStoricoChiamateChiuse.NoteFlag1," _
                                        & " VWStoricoChiamateChiuse.SIDFlag2," _
                                        & " VWStoricoChiamateChiuse.NoteFlag2," _
                                        & " VWStoricoChiamateChiuse.SIDFlag3," _
                                        & " VWStoricoChiamateChiuse.NoteFlag3," _
                                        & " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreModifica) as LoginOperatoreModifica," _
                                        & " VWStoricoChiamateChiuse.DataModifica," _
                                        & " dbo.FNDateResponseLimit(VWStoricoChiamateChiuse.SIDOrganizzazione," _
                                        & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                        & "   VWStoricoChiamateChiuse.NumeroChiamata," _
                                        & "   VWStoricoChiamateChiuse.SIDContratto," _
                                        & "   VWStoricoChiamateChiuse.SIDCopertura," _
                                        & "   VWStoricoChiamateChiuse.SIDPriorità," _
                                        & "   VWStoricoChiamateChiuse.SIDHardware," _
                                        & "   VWStoricoChiamateChiuse.DataApertura) as DataResponseLimite," _
                                        & " dbo.FNDateFixLimit(VWStoricoChiamateChiuse.SIDOrganizzazione," _
                                        & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                        & "   VWStoricoChiamateChiuse.NumeroChiamata," _
                                        & "   VWStoricoChiamateChiuse.SIDContratto," _
                                        & "   VWStoricoChiamateChiuse.SIDCopertura," _
                                        & "   VWStoricoChiamateChiuse.SIDPriorità," _
                                        & "   VWStoricoChiamateChiuse.SIDHardware," _
                                        & "   VWStoricoChiamateChiuse.DataApertura) as DataFixLimite," _
                                        & "  dbo.FNSuspensionTotalTime(VWStoricoChiamateChiuse.SIDOrganizzazione," _
                                        & "  VWStoricoChiamateChiuse.AnnoRiferimento," _
                                        & "  VWStoricoChiamateChiuse.NumeroChiamata) as MinutiSospensioneTotali," _
                                        & " Organizzazioni.DescrizioneOrganizzazione" _
                                        & " from VWStoricoChiamateChiuse" _
                                        & " inner join Organizzazioni" _
                                        & "   on VWStoricoChiamateChiuse.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' The service join for VWStoricoChiamateChiuse on the same three key
                            ' columns.
                            strSQLWhere = " inner join StoricoChiamateServiziAccessori" _
                                        & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateChiuse.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" _
                                        & "   and VWStoricoChiamateChiuse.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)"
                            ' The view's service filters.
                            strSQLWhere &= " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & theSIDServizioAccessorio.ToString & "'" _
                                         & "   and VWStoricoChiamateChiuse.DataChiusura is not null"
                            ' The date fragment for the first view.
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateChiuse.AnnoRiferimento," _
                                         & "   VWStoricoChiamateChiuse.NumeroChiamata"
                            ' Like the table's count, the view's count has no DISTINCT and counts
                            ' joined rows.
                            strProstChiamateChiuseCount &= strSQLWhere
                            ' Appended to the rebuilt DISTINCT select, not to the base text from
                            ' the top.
                            strProstChiamateChiuse &= strSQLOrder
                            ' The third list is rebuilt the same way. The DISTINCT and the extra
                            ' DescrizioneOrganizzazione column keep it matching the other two
                            ' lists of this branch.
                            strProstChiamateAssegnate = "Select distinct VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," _
                                        & " VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                        & " VWStoricoChiamateAssegnateAMe.NumeroChiamata," _
                                        & " VWStoricoChiamateAssegnateAMe.SIDHardware," _
                                        & " VWStoricoChiamateAssegnateAMe.NomeContatto," _
                                        & " VWStoricoChiamateAssegnateAMe.TelefonoContatto," _
                                        & " VWStoricoChiamateAssegnateAMe.EMailContatto," _
                                        & " VWStoricoChiamateAssegnateAMe.SIDContratto," _
                                        & " VWStoricoChiamateAssegnateAMe.SIDPriorità," _
                                        & " VWStoricoChiamateAssegnateAMe.SIDCopertura," _
                                        & " VWStoricoChiamateAssegnateAMe.DataApertura," _
                                        & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura," _
                                        & " VWStoricoChiamateAssegnateAMe.SIDGuasto," _
                                        & " VWStoricoChiamateAssegnateAMe.NoteGuasto," _
                                        & " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto," _
                                        & " VWStoricoChiamateAssegnateAMe.DataAssegnazione," _
                                        & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," _
                                        & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," _
                                        & " VWStoricoChiamateAssegnateAMe.DataSospensione," _
                                        & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione," _
                                        & " VWStoricoChiamateAssegnateAMe.SIDSospensione," _
                                        & " VWStoricoChiamateAssegnateAMe.NoteSospensione," _
                                        & " VWStoricoChiamateAssegnateAMe.DataChiusura," _
                                        & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura," _
                                        & " VWStoricoChiamateAssegnateAMe.SIDRiparazione," _
                                        & " VWStoricoChiamateAssegnateAMe.NoteRiparazione," _
                                        & " VWStoricoChiamateAssegnateAMe.SIDFlag1," _
                                        & " VWStoricoChiamateAssegnateAMe.NoteFlag1," _
                                        & " VWStoricoChiamateAssegnateAMe.SIDFlag2," _
                                        & " VWStoricoChiamateAssegnateAMe.NoteFlag2," _
                                        & " VWStoricoChiamateAssegnateAMe.SIDFlag3," _
                                        & " VWStoricoChiamateAssegnateAMe.NoteFlag3," _
                                        & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica," _
                                        & " VWStoricoChiamateAssegnateAMe.DataModifica," _
                                        & " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," _
                                        & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                        & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata," _
                                        & "   VWStoricoChiamateAssegnateAMe.SIDContratto," _
                                        & "   VWStoricoChiamateAssegnateAMe.SIDCopertura," _
                                        & "   VWStoricoChiamateAssegnateAMe.SIDPriorità," _
                                        & "   VWStoricoChiamateAssegnateAMe.SIDHardware," _
                                        & "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite," _
                                        & " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," _
                                        & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                        & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata," _
                                        & "   VWStoricoChiamateAssegnateAMe.SIDContratto," _
                                        & "   VWStoricoChiamateAssegnateAMe.SIDCopertura," _
                                        & "   VWStoricoChiamateAssegnateAMe.SIDPriorità," _
                                        & "   VWStoricoChiamateAssegnateAMe.SIDHardware," _
                                        & "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite," _
                                        & "  dbo.FNSuspensionTotalTime(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," _
                                        & "  VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                        & "  VWStoricoChiamateAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali," _
                                        & " Organizzazioni.DescrizioneOrganizzazione" _
                                        & " from VWStoricoChiamateAssegnateAMe" _
                                        & " inner join Organizzazioni" _
                                        & "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' The service join for the third source.
                            strSQLWhere = " inner join StoricoChiamateServiziAccessori" _
                                        & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" _
                                        & "   and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" _
                                        & "   and VWStoricoChiamateAssegnateAMe.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)"
                            ' These are the third source's service filters.
                            strSQLWhere &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & theSIDOrganizzazione.ToString & "'" _
                                         & "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & theSIDServizioAccessorio.ToString & "'" _
                                         & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null"
                            strSQLWhere &= strWhereCondition
                            strSQLOrder = strSQLWhere
                            strSQLOrder &= " order by Organizzazioni.DescrizioneOrganizzazione," _
                                         & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," _
                                         & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                            ' The third count, also without DISTINCT.
                            strProstChiamateAssegnateCount &= strSQLWhere
                            ' The third list, appended to its rebuilt DISTINCT select.
                            strProstChiamateAssegnate &= strSQLOrder
                            ' The caption is the accessory service resource plus the node's Text.
                            theMsg = My.Resources.Elenco_chiamate_chiuse_per_servizio_accessorio & " " & theNodo.Text
                            ' The event is raised with lists that carry the extra
                            ' DescrizioneOrganizzazione column.
                            RaiseEvent RichiestaQueryChiamateChiuse250(strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, verVersioneDataBase,
                                                                       strSQLCount, strProstChiamateChiuseCount, strProstChiamateAssegnateCount,
                                                                       strSQLQuery, strProstChiamateChiuse, strProstChiamateAssegnate, theMsg)

                        ' These node types reach an empty branch: no query is built and no event
                        ' is raised. Any node type not named in any Case behaves the same, since
                        ' the Select has no Case Else.
                        Case TipoNodoAlberoStruttura.RootStruttura, TipoNodoAlberoStruttura.RootQueryRentador,
                             TipoNodoAlberoStruttura.RootFlag2Hardware, TipoNodoAlberoStruttura.RootFlag3Hardware,
                             TipoNodoAlberoStruttura.RootFornitori, TipoNodoAlberoStruttura.RootFlagChiamata1,
                             TipoNodoAlberoStruttura.RootFlagChiamata2, TipoNodoAlberoStruttura.RootFlagChiamata3

                    End Select

                End If
            End If
        End If
        End Using
    End Sub


End Class

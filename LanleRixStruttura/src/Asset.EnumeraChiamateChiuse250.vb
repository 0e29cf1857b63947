' Builds a set of SQL Server queries that list closed tickets for the node selected in the Albero
' tree, and hands them to listeners through the RichiestaQueryChiamateChiuse250 event. The single
' method first reads connection data from the node's Tag, which is accessed late-bound. It then
' asks the user to confirm and collects an optional start date and an optional end date through
' FormInserimentoData. Next it builds three count queries and three ordered list queries, over the
' StoricoChiamate table and over the VWStoricoChiamateChiuse and VWStoricoChiamateAssegnateAMe
' views. Each query is a fixed head plus a filter tail chosen by TipoNodo. No query runs here: the
' strings, the connection data and a title go to the event handlers.
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Enumera chiamate chiuse storicizzate"

    ''' <summary>
    ''' Enumera le chiamate chiuse storicizzate prese in carico mediante la postazione
    ''' di carico (Tabelle 250) della sede selezionata nell'albero.
    ''' </summary>
    Public Sub EnumeraChiamateChiuse250()
        ' The method first reads the selected node, then asks for confirmation, then asks for an
        ' optional start date and an optional end date. Finally it builds three count queries and
        ' three list queries whose filter depends on the node type. It raises
        ' RichiestaQueryChiamateChiuse250 at most once. Declining the prompt, cancelling a dialog
        ' or selecting an unlisted node type ends it with no event.
        Dim DialogFormInserimentoData As New FormInserimentoData
        ' Only the Year, Month and Day of these values reach the SQL text. Any time part the
        ' dialog returns is dropped, so each bound falls on a day boundary.
        Dim DataIniziale, DataFinale As Date
        ' AnnoI, MeseI and GiornoI hold the zero-padded text parts of the start date. They are
        ' assigned and read only inside the block that runs when a start date was given.
        Dim AnnoI As String
        Dim MeseI As String
        Dim GiornoI As String
        ' AnnoF, MeseF and GiornoF do the same for the end date and are likewise used only when an
        ' end date was given.
        Dim AnnoF As String
        Dim MeseF As String
        Dim GiornoF As String
        ' TN is read inside the Select for further Tag members, and for its Text, which ends up in
        ' the query title.
        Dim TN As New System.Windows.Forms.TreeNode
        ' Assigning Nothing to an enum variable gives its zero value. The variable is overwritten
        ' from the Tag before the Select reads it, so this initial value never decides a branch.
        Dim TipoNodo As TipoNodoAlberoStruttura = Nothing
        ' NomeServer, NomeDataBase and VersioneDataBase say where the queries are meant to run.
        ' This method never opens a connection; it only forwards these values with the query
        ' strings.
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim VersioneDataBase As System.Version
        ' NomeQuery is the title that goes with the queries. It is set in the Case that raises the
        ' event, right before the RaiseEvent.
        Dim NomeQuery As String
        ' ElencoTicketsChiusi starts as the archive list head and receives one tail,
        ' ElencoOrdinato, inside the chosen Case. The VoceContratto case first swaps in a distinct
        ' head.
        Dim ElencoTicketsChiusi As String
        ' Each Conta string receives ElencoBase without an order by, so its query returns a single
        ' row with one column, NumeroRecord.
        Dim ElencoTicketsChiusiConta As String
        ' ElencoChiamateChiuse is the list over VWStoricoChiamateChiuse and follows the same
        ' head-plus-tail pattern as the archive list.
        Dim ElencoChiamateChiuse As String
        Dim ElencoChiamateChiuseConta As String
        ' ElencoChiamateAperte is the list over VWStoricoChiamateAssegnateAMe. Like the other two
        ' lists, every tail added to it requires DataChiusura is not null.
        Dim ElencoChiamateAperte As String
        Dim ElencoChiamateAperteConta As String
        ' ElencoBase is a scratch tail reused three times per Case. It is built for one source,
        ' appended to that source's count and list, and then overwritten for the next source.
        ' Skipping a rebuild would append one source's qualified column names to another source's
        ' head, and SQL Server would reject the result.
        Dim ElencoBase As String
        ' ElencoOrdinato is ElencoBase followed by the order by, so the count and the list of one
        ' source share the same join and filter text.
        Dim ElencoOrdinato As String
        ' FiltroData names DataApertura without a table prefix, so one string fits all three
        ' sources. SQL Server resolves the bare name against every table in the from clause. A
        ' table joined in any Case must therefore not have its own DataApertura column, or the
        ' query fails with an ambiguous column name.
        Dim FiltroData As String

        ' DoEvents processes pending window messages before the selection is read, so the node
        ' captured below is the one selected after those messages have been handled.
        Application.DoEvents()
        ' Precondition: a node must be selected. With Albero.SelectedNode returning Nothing, the
        ' first access to TN.Tag below throws. The TreeNode created in the declaration is
        ' discarded here.
        TN = Albero.SelectedNode
        ' Tag is read late-bound, so each member such as TipoNodo or NomeServer is resolved at run
        ' time. A Tag object without that member throws MissingMemberException instead of failing
        ' to compile. Each branch of the Select below reads further members of its own, so the Tag
        ' of a node type must carry every member its branch reads.
        TipoNodo = CType(TN.Tag.TipoNodo, TipoNodoAlberoStruttura)
        ' NomeServer and NomeDataBase are read before the confirmation prompt. A Tag that lacks
        ' either member throws even when the user would have answered No.
        NomeServer = CType(TN.Tag.NomeServer, String)
        ' These CType conversions act on late-bound members. A member whose value cannot be
        ' converted to the target type throws here, before any prompt is shown.
        NomeDataBase = CType(TN.Tag.NomeDataBase, String)
        ' The server, database and version are read once, before any prompt. They are passed
        ' unchanged to the event together with ConnectionTimeOut_internal.
        VersioneDataBase = CType(TN.Tag.VersioneDataBase, System.Version)

        ' This is the list head over the archive table StoricoChiamate. It ends right after the
        ' join, so each case can append either more inner joins or a where clause starting with a
        ' space. The joined Organizzazioni row supplies DescrizioneOrganizzazione for the order
        ' by. The inner join keeps only tickets whose SIDOrganizzazione has a row in
        ' Organizzazioni. suser_sname turns each stored login SID into a login name. The two dbo
        ' functions return DataResponseLimite and DataFixLimite from the same six ticket columns.
        ElencoTicketsChiusi = _
            "Select StoricoChiamate.SIDOrganizzazione, StoricoChiamate.AnnoRiferimento," & _
            " StoricoChiamate.NumeroChiamata, StoricoChiamate.SIDHardware," & _
            " StoricoChiamate.NomeContatto, StoricoChiamate.TelefonoContatto," & _
            " StoricoChiamate.EMailContatto," & _
            " StoricoChiamate.SIDContratto, StoricoChiamate.SIDPriorità, StoricoChiamate.SIDCopertura," & _
            " StoricoChiamate.DataApertura," & _
            " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura," & _
            " StoricoChiamate.SIDGuasto, StoricoChiamate.NoteGuasto," & _
            " StoricoChiamate.SIDGruppoSupporto, StoricoChiamate.DataAssegnazione," & _
            " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," & _
            " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," & _
            " StoricoChiamate.DataSospensione," & _
            " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione," & _
            " StoricoChiamate.SIDSospensione, StoricoChiamate.NoteSospensione, StoricoChiamate.DataChiusura," & _
            " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura," & _
            " StoricoChiamate.SIDRiparazione," & _
            " StoricoChiamate.NoteRiparazione, StoricoChiamate.SIDFlag1, StoricoChiamate.NoteFlag1," & _
            " StoricoChiamate.SIDFlag2, StoricoChiamate.NoteFlag2," & _
            " StoricoChiamate.SIDFlag3, StoricoChiamate.NoteFlag3," & _
            " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica," & _
            " StoricoChiamate.DataModifica," & _
            " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione," & _
            "   StoricoChiamate.SIDContratto," & _
            "   StoricoChiamate.SIDCopertura," & _
            "   StoricoChiamate.SIDPriorità," & _
            "   StoricoChiamate.SIDHardware," & _
            "   StoricoChiamate.DataApertura) as DataResponseLimite," & _
            " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione," & _
            "   StoricoChiamate.SIDContratto," & _
            "   StoricoChiamate.SIDCopertura," & _
            "   StoricoChiamate.SIDPriorità," & _
            "   StoricoChiamate.SIDHardware," & _
            "   StoricoChiamate.DataApertura) as DataFixLimite" & _
            " from StoricoChiamate" & _
            " inner join Organizzazioni" & _
            "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        ' The count heads select from their source alone, without the join to Organizzazioni that
        ' the list heads carry. Every ElencoBase built below is appended to a count head and to a
        ' list head, so ElencoBase must never name Organizzazioni in its joins or where clause.
        ' Only the order by in ElencoOrdinato uses it, and that clause goes to the list alone.
        ElencoTicketsChiusiConta = _
            "Select count(*) as NumeroRecord" & _
            " from StoricoChiamate"

        ' This list head has the same columns and aliases as the archive head, over
        ' VWStoricoChiamateChiuse. A column added to or removed from one head must change in all
        ' three, and in the three copies in the VoceContratto case, so that every result set keeps
        ' the same shape.
        ElencoChiamateChiuse = _
            "Select VWStoricoChiamateChiuse.SIDOrganizzazione," & _
            " VWStoricoChiamateChiuse.AnnoRiferimento," & _
            " VWStoricoChiamateChiuse.NumeroChiamata," & _
            " VWStoricoChiamateChiuse.SIDHardware," & _
            " VWStoricoChiamateChiuse.NomeContatto," & _
            " VWStoricoChiamateChiuse.TelefonoContatto," & _
            " VWStoricoChiamateChiuse.EMailContatto," & _
            " VWStoricoChiamateChiuse.SIDContratto," & _
            " VWStoricoChiamateChiuse.SIDPriorità," & _
            " VWStoricoChiamateChiuse.SIDCopertura," & _
            " VWStoricoChiamateChiuse.DataApertura," & _
            " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreApertura) as LoginOperatoreApertura," & _
            " VWStoricoChiamateChiuse.SIDGuasto," & _
            " VWStoricoChiamateChiuse.NoteGuasto," & _
            " VWStoricoChiamateChiuse.SIDGruppoSupporto," & _
            " VWStoricoChiamateChiuse.DataAssegnazione," & _
            " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," & _
            " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," & _
            " VWStoricoChiamateChiuse.DataSospensione," & _
            " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreSospensione) as LoginOperatoreSospensione," & _
            " VWStoricoChiamateChiuse.SIDSospensione," & _
            " VWStoricoChiamateChiuse.NoteSospensione," & _
            " VWStoricoChiamateChiuse.DataChiusura," & _
            " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreChiusura) as LoginOperatoreChiusura," & _
            " VWStoricoChiamateChiuse.SIDRiparazione," & _
            " VWStoricoChiamateChiuse.NoteRiparazione," & _
            " VWStoricoChiamateChiuse.SIDFlag1," & _
            " VWStoricoChiamateChiuse.NoteFlag1," & _
            " VWStoricoChiamateChiuse.SIDFlag2," & _
            " VWStoricoChiamateChiuse.NoteFlag2," & _
            " VWStoricoChiamateChiuse.SIDFlag3," & _
            " VWStoricoChiamateChiuse.NoteFlag3," & _
            " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreModifica) as LoginOperatoreModifica," & _
            " VWStoricoChiamateChiuse.DataModifica," & _
            " dbo.FNDateResponseLimit(VWStoricoChiamateChiuse.SIDOrganizzazione," & _
            "   VWStoricoChiamateChiuse.SIDContratto," & _
            "   VWStoricoChiamateChiuse.SIDCopertura," & _
            "   VWStoricoChiamateChiuse.SIDPriorità," & _
            "   VWStoricoChiamateChiuse.SIDHardware," & _
            "   VWStoricoChiamateChiuse.DataApertura) as DataResponseLimite," & _
            " dbo.FNDateFixLimit(VWStoricoChiamateChiuse.SIDOrganizzazione," & _
            "   VWStoricoChiamateChiuse.SIDContratto," & _
            "   VWStoricoChiamateChiuse.SIDCopertura," & _
            "   VWStoricoChiamateChiuse.SIDPriorità," & _
            "   VWStoricoChiamateChiuse.SIDHardware," & _
            "   VWStoricoChiamateChiuse.DataApertura) as DataFixLimite" & _
            " from VWStoricoChiamateChiuse" & _
            " inner join Organizzazioni" & _
            "   on VWStoricoChiamateChiuse.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        ' Like the archive count head, this one has no join to Organizzazioni. A view row whose
        ' SIDOrganizzazione has no Organizzazioni row is counted but not listed, so the count
        ' matches the list length only when every referenced organization exists.
        ElencoChiamateChiuseConta = _
            "Select count(*) as NumeroRecord" & _
            " from VWStoricoChiamateChiuse"

        ' The third list head, over VWStoricoChiamateAssegnateAMe, again has the identical column
        ' list. It is passed in the ElencoChiamateAperte position of the event, and its count in
        ' the ElencoChiamateAperteConta position.
        ElencoChiamateAperte = _
            "Select VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
            " VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
            " VWStoricoChiamateAssegnateAMe.NumeroChiamata," & _
            " VWStoricoChiamateAssegnateAMe.SIDHardware," & _
            " VWStoricoChiamateAssegnateAMe.NomeContatto," & _
            " VWStoricoChiamateAssegnateAMe.TelefonoContatto," & _
            " VWStoricoChiamateAssegnateAMe.EMailContatto," & _
            " VWStoricoChiamateAssegnateAMe.SIDContratto," & _
            " VWStoricoChiamateAssegnateAMe.SIDPriorità," & _
            " VWStoricoChiamateAssegnateAMe.SIDCopertura," & _
            " VWStoricoChiamateAssegnateAMe.DataApertura," & _
            " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura," & _
            " VWStoricoChiamateAssegnateAMe.SIDGuasto," & _
            " VWStoricoChiamateAssegnateAMe.NoteGuasto," & _
            " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto," & _
            " VWStoricoChiamateAssegnateAMe.DataAssegnazione," & _
            " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," & _
            " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," & _
            " VWStoricoChiamateAssegnateAMe.DataSospensione," & _
            " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione," & _
            " VWStoricoChiamateAssegnateAMe.SIDSospensione," & _
            " VWStoricoChiamateAssegnateAMe.NoteSospensione," & _
            " VWStoricoChiamateAssegnateAMe.DataChiusura," & _
            " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura," & _
            " VWStoricoChiamateAssegnateAMe.SIDRiparazione," & _
            " VWStoricoChiamateAssegnateAMe.NoteRiparazione," & _
            " VWStoricoChiamateAssegnateAMe.SIDFlag1," & _
            " VWStoricoChiamateAssegnateAMe.NoteFlag1," & _
            " VWStoricoChiamateAssegnateAMe.SIDFlag2," & _
            " VWStoricoChiamateAssegnateAMe.NoteFlag2," & _
            " VWStoricoChiamateAssegnateAMe.SIDFlag3," & _
            " VWStoricoChiamateAssegnateAMe.NoteFlag3," & _
            " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica," & _
            " VWStoricoChiamateAssegnateAMe.DataModifica," & _
            " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
            "   VWStoricoChiamateAssegnateAMe.SIDContratto," & _
            "   VWStoricoChiamateAssegnateAMe.SIDCopertura," & _
            "   VWStoricoChiamateAssegnateAMe.SIDPriorità," & _
            "   VWStoricoChiamateAssegnateAMe.SIDHardware," & _
            "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite," & _
            " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
            "   VWStoricoChiamateAssegnateAMe.SIDContratto," & _
            "   VWStoricoChiamateAssegnateAMe.SIDCopertura," & _
            "   VWStoricoChiamateAssegnateAMe.SIDPriorità," & _
            "   VWStoricoChiamateAssegnateAMe.SIDHardware," & _
            "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite" & _
            " from VWStoricoChiamateAssegnateAMe" & _
            " inner join Organizzazioni" & _
            "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        ' In the global case with no dates, this becomes "Select count(*) as NumeroRecord from
        ' VWStoricoChiamateAssegnateAMe where VWStoricoChiamateAssegnateAMe.DataChiusura is not
        ' null".
        ElencoChiamateAperteConta = _
            "Select count(*) as NumeroRecord" & _
            " from VWStoricoChiamateAssegnateAMe"

        ' FiltroData starts empty, so with no dates given it adds nothing to any where clause.
        ' Each piece it gains starts with " and". That is why every case appends it right after
        ' the DataChiusura condition and never directly after "where".
        FiltroData = ""

        ' The prompt offers only Yes and No. Answering No ends the method with no date dialog and
        ' no event, and the connection data and query heads built above are simply dropped.
        If MsgBox( _
            My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata + ". " + My.Resources.Vuoi_proseguire, _
            MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
            My.Resources.Attenzione _
        ) = MsgBoxResult.Yes Then

            ' DataIniziale is set to DATA_DUMMY before the dialog and compared with it afterwards.
            ' If it still equals DATA_DUMMY, no lower bound is added, so a missing start date
            ' means no lower limit on DataApertura.
            DataIniziale = DATA_DUMMY
            ' ShowDialogConDati receives the label, a custom picker format taken from
            ' FormatoDataBreve_internal, an empty string and DataIniziale. Only a False return
            ' counts as cancel, and the chosen date is read back from DataIniziale afterwards.
            If DialogFormInserimentoData.ShowDialogConDati( _
                    My.Resources.Data_iniziale, _
                    DateTimePickerFormat.Custom, _
                    FormatoDataBreve_internal, _
                    "", _
                    DataIniziale _
               ) = False Then
                ' When ShowDialogConDati returns False the method stops here. No event is raised,
                ' and the end-date prompt never appears.
                DialogFormInserimentoData.Dispose()
                ' Returning here skips the Dispose at the end of the Yes branch, which is why the
                ' form is disposed just before.
                Exit Sub
            End If
            ' A start date equal to DATA_DUMMY cannot serve as a bound, because it cannot be told
            ' apart from no answer.
            If DataIniziale <> DATA_DUMMY Then
                ' Year, month and day are padded to a fixed width by prefixing zeros and keeping
                ' the rightmost characters. Year 987 gives "0000987" and then "0987". Month 3
                ' gives "003" and then "03". Day 25 gives "0025" and then "25". The literal is
                ' therefore always four digits, two and two, built from the integer parts and
                ' never from the culture-dependent text of the date.
                AnnoI = Strings.Right("0000" & DataIniziale.Year, 4)
                ' A month is 1 to 12, so two characters after padding hold every month.
                MeseI = Strings.Right("00" & DataIniziale.Month, 2)
                ' A day is 1 to 31, so the same two-character width fits every day of the month.
                GiornoI = Strings.Right("00" & DataIniziale.Day, 2)
                ' The bound is written as an ODBC date escape of the form { d 'yyyy-mm-dd' },
                ' which does not depend on the server's language or date-format settings. The
                ' comparison is >=, so the start day itself is included.
                FiltroData = FiltroData + _
                    " and DataApertura >= { d '" & AnnoI & "-" & MeseI & "-" & GiornoI & "' }"
            End If

            ' DataFinale is reset to DATA_DUMMY on its own, so either bound can be given without
            ' the other. The two bounds are never compared with each other, so an end date before
            ' the start date simply yields no rows.
            DataFinale = DATA_DUMMY
            ' The same form instance is shown a second time, so it must stay undisposed between
            ' the two calls.
            If DialogFormInserimentoData.ShowDialogConDati( _
                    My.Resources.Data_finale, _
                    DateTimePickerFormat.Custom, _
                    FormatoDataBreve_internal, _
                    "", _
                    DataFinale _
               ) = False Then
                ' Cancelling the end-date dialog also aborts the whole request, and a start date
                ' already entered is lost.
                DialogFormInserimentoData.Dispose()
                ' As on the first cancel path, the Dispose just before is the only cleanup here.
                Exit Sub
            End If
            ' Both dialogs have closed, so the form is released here, before the queries are
            ' built. Counting this call, the cancel paths and the No branch, every normal exit
            ' from the method disposes the form exactly once.
            DialogFormInserimentoData.Dispose()
            ' Worked example: with day 25 as the end date, the condition compares DataApertura
            ' with the start of day 26. A ticket opened at 23:59 on day 25 is kept, and one opened
            ' at 00:00 on day 26 is not. A plain <= against the day literal would keep only
            ' tickets opened at exactly midnight starting day 25.
            If DataFinale <> DATA_DUMMY Then
                ' The end date is padded by the same rules as the start date, so both bounds use
                ' the same four-two-two digit literal.
                AnnoF = Strings.Right("0000" & DataFinale.Year, 4)
                MeseF = Strings.Right("00" & DataFinale.Month, 2)
                GiornoF = Strings.Right("00" & DataFinale.Day, 2)
                ' With both dates given, FiltroData holds the >= piece and then the < piece.
                ' Either piece alone also forms a valid condition, because each carries its own
                ' leading "and".
                FiltroData = FiltroData + _
                    " and DataApertura < dateadd(day, 1, { d '" & AnnoF & "-" & MeseF & "-" & GiornoF & "' })"
            End If

            ' Only the node types listed here produce queries. For any other TipoNodo the Select
            ' matches nothing and the method ends silently, after the user has already confirmed
            ' and picked the dates.
            Select Case TipoNodo
                ' The root, company and organization-list nodes add no organization filter. Their
                ' queries span every organization, limited only by DataChiusura and the optional
                ' dates.
                Case TipoNodoAlberoStruttura.Azienda, TipoNodoAlberoStruttura.TreeViewRoot, TipoNodoAlberoStruttura.Organizzazioni, TipoNodoAlberoStruttura.ServerAggiornabile
                    ' With no dates, this tail is just " where StoricoChiamate.DataChiusura is not
                    ' null". With a start date, FiltroData adds " and DataApertura >= {...}" after
                    ' it. ServerAggiornabile nodes also land in this branch and get the list
                    ' across all organizations.
                    ElencoBase = _
                        " where StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ' Rows are sorted by organization description, then by AnnoRiferimento and
                    ' NumeroChiamata, so within one organization tickets come out by year and
                    ' number. The clause goes to the list only: SQL Server rejects an order by on
                    ' a plain column in a count(*) query, and the count head has no Organizzazioni
                    ' to sort on.
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ' The count receives ElencoBase without an order by, and the list receives
                    ' ElencoOrdinato. Both must be appended before ElencoBase is overwritten for
                    ' the next source on the following line. This order repeats in every case.
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ' The archive list now ends with the join to Organizzazioni, then the where,
                    ' then the optional dates, then the three-key order by. SQL Server requires
                    ' these clauses in that order.
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The same filter is rebuilt for VWStoricoChiamateChiuse. The heads use their
                    ' full source names without aliases, so every column reference in a base must
                    ' name the source of the head it is appended to.
                    ElencoBase = _
                        " where VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ' The sort columns name the same source as the head. A change to the sort key
                    ' has to be repeated in all three ElencoOrdinato strings of the Case, so the
                    ' three lists stay in the same order.
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ' With no dates, this yields "Select count(*) as NumeroRecord from
                    ' VWStoricoChiamateChiuse where VWStoricoChiamateChiuse.DataChiusura is not
                    ' null".
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ' ElencoChiamateChiuse is complete after this concatenation and is not touched
                    ' again in this Case.
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ' The third base differs from the other two only in naming
                    ' VWStoricoChiamateAssegnateAMe.
                    ElencoBase = _
                        " where VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ' All six strings are complete once this list is extended. Nothing else in the
                    ' Case changes them before the event.
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' Here the title is the resource text alone. The other cases add a space and
                    ' the node's Text after it.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_globale
                    ' Arguments bind by position. Server, database, timeout and version come
                    ' first. Then come the three count queries and then the three list queries,
                    ' each group in the order archive, VWStoricoChiamateChiuse,
                    ' VWStoricoChiamateAssegnateAMe. NomeQuery comes last. Every case keeps this
                    ' same argument order.
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Organizzazione and Organizzazione250 nodes share this branch, so the Tag of
                ' either type must expose SIDOrganizzazione besides the members read before the
                ' prompt.
                Case TipoNodoAlberoStruttura.Organizzazione, TipoNodoAlberoStruttura.Organizzazione250
                    ' In Visual Basic a Dim inside a Case is local to that Case block, so each
                    ' Case can declare its own SidOrganizzazione without clashing.
                    Dim SidOrganizzazione As Guid

                    ' The SID comes from the node's Tag. Guid.ToString gives the default form of
                    ' 32 hex digits in hyphenated groups of 8, 4, 4, 4 and 12, which is placed
                    ' between single quotes as a string literal. The same form is used for every
                    ' SID in the cases below.
                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    ' For an organization node the only filter beyond closure and dates is the
                    ' ticket's own SIDOrganizzazione, so no extra join is needed.
                    ElencoBase = _
                        " where StoricoChiamate.DataChiusura is not null" & _
                        "   and StoricoChiamate.SIDOrganizzazione = '" & SidOrganizzazione.ToString & "'" & _
                        FiltroData
                    ' Every row here belongs to one organization, so the first sort key has a
                    ' single value. In effect the rows are sorted by AnnoRiferimento and
                    ' NumeroChiamata.
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ' With no dates, the count becomes "Select count(*) as NumeroRecord from
                    ' StoricoChiamate where StoricoChiamate.DataChiusura is not null and
                    ' StoricoChiamate.SIDOrganizzazione = '...'", with the SID text between the
                    ' quotes.
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ' The filter is on the ticket's own column, so the head's join to
                    ' Organizzazioni is the only join that can drop a row here.
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The same SID literal is used again, now against
                    ' VWStoricoChiamateChiuse.SIDOrganizzazione. ToString on the same Guid gives
                    ' the same text each time.
                    ElencoBase = _
                        " where VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        "   and VWStoricoChiamateChiuse.SIDOrganizzazione = '" & SidOrganizzazione.ToString & "'" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ' The third source gets the same filter on
                    ' VWStoricoChiamateAssegnateAMe.SIDOrganizzazione.
                    ElencoBase = _
                        " where VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SidOrganizzazione.ToString & "'" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The node text follows the resource text after a space and names the selected
                    ' organization in the title.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_organizzazione + " " + TN.Text
                    ' RaiseEvent runs the attached handlers synchronously, so they receive the
                    ' finished strings before this method returns. With no handler attached the
                    ' call does nothing and the strings are dropped.
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Area nodes read SIDOrganizzazione and SIDArea from the Tag, in addition to the
                ' members read before the prompt.
                Case TipoNodoAlberoStruttura.Area
                    Dim SidOrganizzazione As Guid
                    Dim SidArea As Guid

                    ' The organization is read first, then the area. Both must convert to Guid, or
                    ' the conversion throws and no event is raised.
                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidArea = CType(TN.Tag.SIDArea, Guid)
                    ' Area node: the ticket reaches its area through its hardware item and that
                    ' item's Postazione. Each of the three joins also matches SIDOrganizzazione,
                    ' so SIDs are compared only within one organization. A ticket drops out of
                    ' both the count and the list when its hardware has no Hardware row, when the
                    ' item's Postazione has no row, or when the Postazione has no row in Aree.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join Postazioni" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                        " inner join Aree" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Aree.SIDOrganizzazione" & _
                        "   and Postazioni.SIDArea = Aree.SIDArea)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Aree.SIDArea = '" + SidArea.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ' Rows come out by year and number, within the single organization named in
                    ' the where.
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ' Because the joins go from ticket to hardware to Postazione to area, a ticket
                    ' whose chain matches more than one row appears that many times. This holds in
                    ' the count and in the list alike, since both carry the same joins.
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The view version repeats the three organization-qualified joins, each
                    ' comparing VWStoricoChiamateChiuse.SIDOrganizzazione with the joined table.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join Postazioni" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                        " inner join Aree" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Aree.SIDOrganizzazione" & _
                        "   and Postazioni.SIDArea = Aree.SIDArea)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Aree.SIDArea = '" + SidArea.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ' The third base follows the same chain, starting from
                    ' VWStoricoChiamateAssegnateAMe.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join Postazioni" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                        " inner join Aree" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Aree.SIDOrganizzazione" & _
                        "   and Postazioni.SIDArea = Aree.SIDArea)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Aree.SIDArea = '" + SidArea.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The area title adds a space and the node text after the per-area resource.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_area + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Site nodes read SIDOrganizzazione and SIDSito from the Tag.
                Case TipoNodoAlberoStruttura.Sito
                    Dim SidOrganizzazione As Guid
                    Dim SidSito As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    ' SidSito is compared with Siti.SIDSito, the row reached through
                    ' Postazioni.SIDSito.
                    SidSito = CType(TN.Tag.SIDSito, Guid)
                    ' Site node: here Hardware and Postazioni are joined on their SID alone. The
                    ' organization is checked at the Siti join, against
                    ' Hardware.SIDOrganizzazione, and in the where clause, against the ticket. A
                    ' ticket without a matching Hardware row is left out.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                        " inner join Siti" & _
                        "   on (Hardware.SIDOrganizzazione = Siti.SIDOrganizzazione" & _
                        "   and Postazioni.SIDSito = Siti.SIDSito)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Siti.SIDSito = '" + SidSito.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ' With no dates, the count tail reads: inner join Hardware on
                    ' StoricoChiamate.SIDHardware = Hardware.SIDHardware, inner join Postazioni,
                    ' inner join Siti on organization and site, then the where on organization,
                    ' site and DataChiusura.
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' Only the first join column and the where columns change here. The Hardware,
                    ' Postazioni and Siti chain is the same text as for the archive.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                        " inner join Siti" & _
                        "   on (Hardware.SIDOrganizzazione = Siti.SIDOrganizzazione" & _
                        "   and Postazioni.SIDSito = Siti.SIDSito)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Siti.SIDSito = '" + SidSito.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ' The third base again changes only the source name, so the three sources are
                    ' filtered through identical site chains.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                        " inner join Siti" & _
                        "   on (Hardware.SIDOrganizzazione = Siti.SIDOrganizzazione" & _
                        "   and Postazioni.SIDSito = Siti.SIDSito)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Siti.SIDSito = '" + SidSito.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The per-site resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_sito + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Building nodes read SIDOrganizzazione and SIDBuilding from the Tag.
                Case TipoNodoAlberoStruttura.Building
                    Dim SidOrganizzazione As Guid
                    Dim SidBuilding As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    ' SidBuilding filters Buildings.SIDBuilding, which is reached through
                    ' Postazioni.SIDBuilding.
                    SidBuilding = CType(TN.Tag.SIDBuilding, Guid)
                    ' Building node: this uses the same path as the site node, with Buildings
                    ' reached through Postazioni.SIDBuilding in place of Siti.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                        " inner join Buildings" & _
                        "   on (Hardware.SIDOrganizzazione = Buildings.SIDOrganizzazione" & _
                        "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Buildings.SIDBuilding = '" + SidBuilding.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ' The archive count tail carries the same three joins as the list, and only
                    ' the order by is left out.
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' Only the source name changes here. The Buildings join still checks the
                    ' organization against Hardware.SIDOrganizzazione.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                        " inner join Buildings" & _
                        "   on (Hardware.SIDOrganizzazione = Buildings.SIDOrganizzazione" & _
                        "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Buildings.SIDBuilding = '" + SidBuilding.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                        " inner join Buildings" & _
                        "   on (Hardware.SIDOrganizzazione = Buildings.SIDOrganizzazione" & _
                        "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Buildings.SIDBuilding = '" + SidBuilding.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The per-building resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_building + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Floor nodes read SIDOrganizzazione and SIDPiano from the Tag.
                Case TipoNodoAlberoStruttura.Piano
                    Dim SidOrganizzazione As Guid
                    Dim SidPiano As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    ' SidPiano is compared with Piani.SIDPiano after the join through
                    ' Postazioni.SIDPiano.
                    SidPiano = CType(TN.Tag.SIDPiano, Guid)
                    ' Floor node: this uses the same path again, with Piani reached through
                    ' Postazioni.SIDPiano. The filter is on the SIDPiano read from the Tag.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                        " inner join Piani" & _
                        "   on (Hardware.SIDOrganizzazione = Piani.SIDOrganizzazione" & _
                        "   and Postazioni.SIDPiano = Piani.SIDPiano)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Piani.SIDPiano = '" + SidPiano.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' This is the view version of the same chain. A Postazione with no Piani row
                    ' in the item's organization removes the ticket here too.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                        " inner join Piani" & _
                        "   on (Hardware.SIDOrganizzazione = Piani.SIDOrganizzazione" & _
                        "   and Postazioni.SIDPiano = Piani.SIDPiano)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Piani.SIDPiano = '" + SidPiano.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                        " inner join Piani" & _
                        "   on (Hardware.SIDOrganizzazione = Piani.SIDOrganizzazione" & _
                        "   and Postazioni.SIDPiano = Piani.SIDPiano)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Piani.SIDPiano = '" + SidPiano.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The per-floor resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_piano + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Room nodes read SIDOrganizzazione and SIDRoom from the Tag.
                Case TipoNodoAlberoStruttura.Room
                    Dim SidOrganizzazione As Guid
                    Dim SidRoom As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    ' SidRoom filters Rooms.SIDRoom, which is reached through Postazioni.SIDRoom.
                    SidRoom = CType(TN.Tag.SIDRoom, Guid)
                    ' Room node: this uses the same path with Rooms reached through
                    ' Postazioni.SIDRoom. The filter is on the SIDRoom read from the Tag.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                        " inner join Rooms" & _
                        "   on (Hardware.SIDOrganizzazione = Rooms.SIDOrganizzazione" & _
                        "   and Postazioni.SIDRoom = Rooms.SIDRoom)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Rooms.SIDRoom = '" + SidRoom.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' This is the view version of the room chain, with VWStoricoChiamateChiuse as
                    ' the starting table.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                        " inner join Rooms" & _
                        "   on (Hardware.SIDOrganizzazione = Rooms.SIDOrganizzazione" & _
                        "   and Postazioni.SIDRoom = Rooms.SIDRoom)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Rooms.SIDRoom = '" + SidRoom.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                        " inner join Rooms" & _
                        "   on (Hardware.SIDOrganizzazione = Rooms.SIDOrganizzazione" & _
                        "   and Postazioni.SIDRoom = Rooms.SIDRoom)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Rooms.SIDRoom = '" + SidRoom.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The per-room resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_room + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Postazione nodes read SIDOrganizzazione and SIDPostazione from the Tag. The two
                ' cases with a fixed Postazione below use the same joins and differ only in where
                ' the Postazione SID comes from.
                Case TipoNodoAlberoStruttura.Postazione
                    Dim SidOrganizzazione As Guid
                    Dim SidPostazione As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidPostazione = CType(TN.Tag.SIDPostazione, Guid)
                    ' Postazione node: two joins are enough here, because the filter is on the
                    ' Postazione itself, taken from the Tag's SIDPostazione. Postazioni is matched
                    ' on both organization and SID.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Postazioni.SIDPostazione = '" + SidPostazione.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The view version still matches Postazioni on both organization and SID.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Postazioni.SIDPostazione = '" + SidPostazione.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Postazioni.SIDPostazione = '" + SidPostazione.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' This title resource is the same one used by the two cases with a fixed
                    ' Postazione.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_postazione + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' PostazioneCarico nodes read only SIDOrganizzazione from the Tag, and the
                ' Postazione SID is the constant GUID_POSTAZIONE_CARICO.
                Case TipoNodoAlberoStruttura.PostazioneCarico
                    Dim SidOrganizzazione As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    ' For this node the Postazione is not read from the Tag but fixed to
                    ' GUID_POSTAZIONE_CARICO. The Tag must still carry SIDOrganizzazione, which
                    ' limits that constant Postazione to the node's organization.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Postazioni.SIDPostazione = '" + GUID_POSTAZIONE_CARICO.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The constant is turned into text with the same ToString as the Tag SIDs, so
                    ' the literal has the same form.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Postazioni.SIDPostazione = '" + GUID_POSTAZIONE_CARICO.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Postazioni.SIDPostazione = '" + GUID_POSTAZIONE_CARICO.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The title uses the same per-Postazione resource, followed by the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_postazione + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' PostazioneScarico250 nodes also read only SIDOrganizzazione from the Tag.
                Case TipoNodoAlberoStruttura.PostazioneScarico250
                    Dim SidOrganizzazione As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    ' This is the same as the previous case, with the Postazione fixed to
                    ' GUID_POSTAZIONE_SCARICO_250 and the organization still taken from the Tag.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Postazioni.SIDPostazione = '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' This is the view version, with the constant GUID_POSTAZIONE_SCARICO_250 in
                    ' place of a Tag SID.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Postazioni.SIDPostazione = '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                        " inner join Postazioni" & _
                        "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Postazioni.SIDPostazione = '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The three Postazione cases share one title resource and differ only in the
                    ' node text appended to it.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_postazione + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' OggettoHardware and Hardware nodes share this branch, so both Tags must expose
                ' SIDOrganizzazione and SIDHardware.
                Case TipoNodoAlberoStruttura.OggettoHardware, TipoNodoAlberoStruttura.Hardware
                    Dim SidOrganizzazione As Guid
                    Dim SidHardware As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidHardware = CType(TN.Tag.SIDHardware, Guid)
                    ' Hardware item node: there is a single join to Hardware on SIDHardware alone,
                    ' filtered on the item SID from the Tag. The organization is checked on the
                    ' ticket in the where clause.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDHardware = '" + SidHardware.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The Hardware join again uses SIDHardware alone, and the organization filter
                    ' stays on the view column in the where.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDHardware = '" + SidHardware.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDHardware = '" + SidHardware.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The title uses the per-hardware-item resource.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_oggetto_hardware + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Macro-organization nodes read only SIDMacroOrganizzazione, so this Tag needs no
                ' SIDOrganizzazione member.
                Case TipoNodoAlberoStruttura.MacroOrganizzazione
                    Dim SidMacroOrganizzazione As Guid

                    SidMacroOrganizzazione = CType(TN.Tag.SIDMacroOrganizzazione, Guid)
                    ' Macro-organization node: no organization SID is read from the Tag. The
                    ' ticket's organization must be listed as a component of the
                    ' macro-organization, so the result spans every member organization, still
                    ' sorted by organization description first. The join to
                    ' QueryRentadorMacroOrganizzazioni also requires the macro-organization row
                    ' itself to exist.
                    ElencoBase = _
                        " inner join QueryRentadorMacroOrganizzazioniComponenti" & _
                        "   on StoricoChiamate.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione" & _
                        " inner join QueryRentadorMacroOrganizzazioni" & _
                        "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione" & _
                        " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" + SidMacroOrganizzazione.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ' Here the first sort key does separate rows, because the member organizations
                    ' differ. Tickets come out grouped by organization description, then by year
                    ' and number.
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ' If an organization is listed more than once among this macro-organization's
                    ' components, each of its tickets joins that many times. The count and the
                    ' list both show the repeats.
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' This is the view version of the component join, with
                    ' VWStoricoChiamateChiuse.SIDOrganizzazione matched against the components.
                    ElencoBase = _
                        " inner join QueryRentadorMacroOrganizzazioniComponenti" & _
                        "   on VWStoricoChiamateChiuse.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione" & _
                        " inner join QueryRentadorMacroOrganizzazioni" & _
                        "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione" & _
                        " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" + SidMacroOrganizzazione.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join QueryRentadorMacroOrganizzazioniComponenti" & _
                        "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione" & _
                        " inner join QueryRentadorMacroOrganizzazioni" & _
                        "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione" & _
                        " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" + SidMacroOrganizzazione.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The per-macro-organization resource is followed by a space and the node
                    ' text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_macro_organizzazione + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Region nodes read only SIDRegione from the Tag.
                Case TipoNodoAlberoStruttura.Regione
                    Dim SidRegione As Guid

                    SidRegione = CType(TN.Tag.SIDRegione, Guid)
                    ' Region node: this follows the same hardware, Postazione and area path as the
                    ' area node. The area must then be listed in QueryRentadorRegioniComponenti
                    ' for the same organization. The where clause holds only the region, so the
                    ' result spans every organization with areas in that region.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join Postazioni" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                        " inner join Aree" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Aree.SIDOrganizzazione" & _
                        "   and Postazioni.SIDArea = Aree.SIDArea)" & _
                        " inner join QueryRentadorRegioniComponenti" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione" & _
                        "   and Aree.SIDArea = QueryRentadorRegioniComponenti.SIDArea)" & _
                        " inner join QueryRentadorRegioni" & _
                        "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione" & _
                        " where QueryRentadorRegioni.SIDRegione = '" + SidRegione.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ' This is the longest chain, five joins before the where. The count carries
                    ' all of them as well, so it drops the same tickets as the list does.
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The view version matches the archive chain join for join, with
                    ' VWStoricoChiamateChiuse as the starting table.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join Postazioni" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                        " inner join Aree" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Aree.SIDOrganizzazione" & _
                        "   and Postazioni.SIDArea = Aree.SIDArea)" & _
                        " inner join QueryRentadorRegioniComponenti" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione" & _
                        "   and Aree.SIDArea = QueryRentadorRegioniComponenti.SIDArea)" & _
                        " inner join QueryRentadorRegioni" & _
                        "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione" & _
                        " where QueryRentadorRegioni.SIDRegione = '" + SidRegione.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join Postazioni" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                        "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                        " inner join Aree" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Aree.SIDOrganizzazione" & _
                        "   and Postazioni.SIDArea = Aree.SIDArea)" & _
                        " inner join QueryRentadorRegioniComponenti" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione" & _
                        "   and Aree.SIDArea = QueryRentadorRegioniComponenti.SIDArea)" & _
                        " inner join QueryRentadorRegioni" & _
                        "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione" & _
                        " where QueryRentadorRegioni.SIDRegione = '" + SidRegione.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The per-region resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_regione + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Technician nodes read only SIDTecnico from the Tag.
                Case TipoNodoAlberoStruttura.Tecnico
                    Dim SidTecnico As Guid

                    SidTecnico = CType(TN.Tag.SIDTecnico, Guid)
                    ' Technician node: the ticket's assigned operator SID must equal
                    ' SIDOperatoreNT of a GruppiSupportoOperatori row in the ticket's own
                    ' organization and support group. That row's SIDOperatore must then appear
                    ' among the technician's components. A ticket with no assigned operator never
                    ' matches the join, and the result can span several organizations.
                    ElencoBase = _
                        " inner join GruppiSupportoOperatori" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto" & _
                        "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" & _
                        " inner join QueryRentadorTecniciComponenti" & _
                        "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione" & _
                        "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto" & _
                        "   and GruppiSupportoOperatori.SIDOperatore = QueryRentadorTecniciComponenti.SIDOperatore)" & _
                        " where QueryRentadorTecniciComponenti.SIDTecnico = '" + SidTecnico.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ' If the technician's components list the same operator and group more than
                    ' once, a ticket joins once per entry. The count and the list both show the
                    ' repeats.
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The view version uses the same three-column join into
                    ' GruppiSupportoOperatori and then into the technician components.
                    ElencoBase = _
                        " inner join GruppiSupportoOperatori" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto" & _
                        "   and VWStoricoChiamateChiuse.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" & _
                        " inner join QueryRentadorTecniciComponenti" & _
                        "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione" & _
                        "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto" & _
                        "   and GruppiSupportoOperatori.SIDOperatore = QueryRentadorTecniciComponenti.SIDOperatore)" & _
                        " where QueryRentadorTecniciComponenti.SIDTecnico = '" + SidTecnico.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join GruppiSupportoOperatori" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" & _
                        " inner join QueryRentadorTecniciComponenti" & _
                        "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione" & _
                        "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto" & _
                        "   and GruppiSupportoOperatori.SIDOperatore = QueryRentadorTecniciComponenti.SIDOperatore)" & _
                        " where QueryRentadorTecniciComponenti.SIDTecnico = '" + SidTecnico.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The per-technician resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_tecnico + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Global flag-group nodes for the first flag read only SIDQGFlag1 from the Tag.
                Case TipoNodoAlberoStruttura.QGFlag1
                    Dim SidQGFlag1 As Guid

                    SidQGFlag1 = CType(TN.Tag.SIDQGFlag1, Guid)
                    ' Global flag-group node: the ticket's SIDFlag1 must be a TipiFlag1 entry of
                    ' its own organization that is listed among the group's components. No
                    ' organization is read from the Tag, so the result spans organizations.
                    ElencoBase = _
                        " inner join TipiFlag1" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDFlag1 = TipiFlag1.SIDFlag1)" & _
                        " inner join QueryRentadorQGFlag1Componenti" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione" & _
                        "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)" & _
                        " inner join QueryRentadorQGFlag1" & _
                        "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1" & _
                        " where QueryRentadorQGFlag1.SIDQGFlag1 = '" + SidQGFlag1.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The view version matches VWStoricoChiamateChiuse.SIDFlag1 through TipiFlag1
                    ' and the group components.
                    ElencoBase = _
                        " inner join TipiFlag1" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDFlag1 = TipiFlag1.SIDFlag1)" & _
                        " inner join QueryRentadorQGFlag1Componenti" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione" & _
                        "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)" & _
                        " inner join QueryRentadorQGFlag1" & _
                        "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1" & _
                        " where QueryRentadorQGFlag1.SIDQGFlag1 = '" + SidQGFlag1.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join TipiFlag1" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDFlag1 = TipiFlag1.SIDFlag1)" & _
                        " inner join QueryRentadorQGFlag1Componenti" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione" & _
                        "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)" & _
                        " inner join QueryRentadorQGFlag1" & _
                        "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1" & _
                        " where QueryRentadorQGFlag1.SIDQGFlag1 = '" + SidQGFlag1.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The three flag-group cases share one title resource, so only the node text
                    ' tells them apart.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_flag_generale + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Flag-group nodes for the second flag read only SIDQGFlag2 from the Tag.
                Case TipoNodoAlberoStruttura.QGFlag2
                    Dim SidQGFlag2 As Guid

                    SidQGFlag2 = CType(TN.Tag.SIDQGFlag2, Guid)
                    ' This has the same shape as the first flag group, over SIDFlag2, TipiFlag2
                    ' and the QGFlag2 component tables.
                    ElencoBase = _
                        " inner join TipiFlag2" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDFlag2 = TipiFlag2.SIDFlag2)" & _
                        " inner join QueryRentadorQGFlag2Componenti" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione" & _
                        "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)" & _
                        " inner join QueryRentadorQGFlag2" & _
                        "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2" & _
                        " where QueryRentadorQGFlag2.SIDQGFlag2 = '" + SidQGFlag2.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The view version matches VWStoricoChiamateChiuse.SIDFlag2 through TipiFlag2
                    ' and the QGFlag2 components.
                    ElencoBase = _
                        " inner join TipiFlag2" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDFlag2 = TipiFlag2.SIDFlag2)" & _
                        " inner join QueryRentadorQGFlag2Componenti" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione" & _
                        "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)" & _
                        " inner join QueryRentadorQGFlag2" & _
                        "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2" & _
                        " where QueryRentadorQGFlag2.SIDQGFlag2 = '" + SidQGFlag2.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join TipiFlag2" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDFlag2 = TipiFlag2.SIDFlag2)" & _
                        " inner join QueryRentadorQGFlag2Componenti" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione" & _
                        "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)" & _
                        " inner join QueryRentadorQGFlag2" & _
                        "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2" & _
                        " where QueryRentadorQGFlag2.SIDQGFlag2 = '" + SidQGFlag2.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The title uses the same resource as the other flag-group cases.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_flag_generale + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Flag-group nodes for the third flag read only SIDQGFlag3 from the Tag.
                Case TipoNodoAlberoStruttura.QGFlag3
                    Dim SidQGFlag3 As Guid

                    SidQGFlag3 = CType(TN.Tag.SIDQGFlag3, Guid)
                    ' This has the same shape again, over SIDFlag3, TipiFlag3 and the QGFlag3
                    ' component tables.
                    ElencoBase = _
                        " inner join TipiFlag3" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDFlag3 = TipiFlag3.SIDFlag3)" & _
                        " inner join QueryRentadorQGFlag3Componenti" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione" & _
                        "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)" & _
                        " inner join QueryRentadorQGFlag3" & _
                        "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3" & _
                        " where QueryRentadorQGFlag3.SIDQGFlag3 = '" + SidQGFlag3.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The view version matches VWStoricoChiamateChiuse.SIDFlag3 through TipiFlag3
                    ' and the QGFlag3 components.
                    ElencoBase = _
                        " inner join TipiFlag3" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDFlag3 = TipiFlag3.SIDFlag3)" & _
                        " inner join QueryRentadorQGFlag3Componenti" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione" & _
                        "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)" & _
                        " inner join QueryRentadorQGFlag3" & _
                        "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3" & _
                        " where QueryRentadorQGFlag3.SIDQGFlag3 = '" + SidQGFlag3.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join TipiFlag3" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDFlag3 = TipiFlag3.SIDFlag3)" & _
                        " inner join QueryRentadorQGFlag3Componenti" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione" & _
                        "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)" & _
                        " inner join QueryRentadorQGFlag3" & _
                        "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3" & _
                        " where QueryRentadorQGFlag3.SIDQGFlag3 = '" + SidQGFlag3.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The title uses the same resource as the other two flag-group cases.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_flag_generale + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Supplier nodes read SIDOrganizzazione and SIDFornitore from the Tag.
                Case TipoNodoAlberoStruttura.Fornitore
                    Dim SidOrganizzazione As Guid
                    Dim sidFornitore As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    sidFornitore = CType(TN.Tag.SIDFornitore, Guid)
                    ' Supplier node: the supplier is the one recorded on the ticket's hardware
                    ' item, not on the ticket. Tickets without a matching Hardware row in the same
                    ' organization are excluded.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDFornitore = '" + sidFornitore.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' No supplier table is joined. A supplier SID recorded on the item matches
                    ' even if no supplier row exists for it.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDFornitore = '" + sidFornitore.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDFornitore = '" + sidFornitore.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The per-supplier resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_fornitore + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Hardware-type nodes read SIDOrganizzazione and SIDTipoHardware from the Tag.
                Case TipoNodoAlberoStruttura.TipoHardware
                    Dim SidOrganizzazione As Guid
                    Dim SidTipoHardware As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidTipoHardware = CType(TN.Tag.SIDTipoHardware, Guid)
                    ' Hardware type node: the filter is on Hardware.SIDTipoHardware. The
                    ' TipiHardware join still removes items whose type has no row in the same
                    ' organization.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join TipiHardware" & _
                        "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDTipoHardware = '" + SidTipoHardware.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' This is the view version. The filter is on the Hardware column, and the
                    ' TipiHardware row only has to exist.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join TipiHardware" & _
                        "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDTipoHardware = '" + SidTipoHardware.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join TipiHardware" & _
                        "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDTipoHardware = '" + SidTipoHardware.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The per-hardware-type resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_tipo_hardware + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Producer nodes read SIDOrganizzazione and SIDProduttoreHardware from the Tag.
                Case TipoNodoAlberoStruttura.ProduttoreHardware
                    Dim SidOrganizzazione As Guid
                    Dim SidProduttoreHardware As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidProduttoreHardware = CType(TN.Tag.SIDProduttoreHardware, Guid)
                    ' Producer node: this also joins TipiHardware, so an item must have a known
                    ' type as well as a known producer to be counted. The filter is on
                    ' Hardware.SIDProduttoreHardware.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join TipiHardware" & _
                        "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                        " inner join ProduttoriHardware" & _
                        "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDProduttoreHardware = '" + SidProduttoreHardware.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The view version keeps both the TipiHardware and ProduttoriHardware joins.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join TipiHardware" & _
                        "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                        " inner join ProduttoriHardware" & _
                        "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDProduttoreHardware = '" + SidProduttoreHardware.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join TipiHardware" & _
                        "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                        " inner join ProduttoriHardware" & _
                        "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDProduttoreHardware = '" + SidProduttoreHardware.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The per-producer resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_produttore_hardware + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Model nodes read SIDOrganizzazione and SIDModelloHardware from the Tag.
                Case TipoNodoAlberoStruttura.ModelloHardware
                    Dim SidOrganizzazione As Guid
                    Dim SidModelloHardware As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidModelloHardware = CType(TN.Tag.SIDModelloHardware, Guid)
                    ' Model node: this needs matching type, producer and model rows for the item.
                    ' Only the model SID is filtered.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join TipiHardware" & _
                        "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                        " inner join ProduttoriHardware" & _
                        "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" & _
                        " inner join ModelliHardware" & _
                        "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDModelloHardware = '" + SidModelloHardware.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' A missing type row or producer row removes the ticket even when its model
                    ' matches.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join TipiHardware" & _
                        "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                        " inner join ProduttoriHardware" & _
                        "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" & _
                        " inner join ModelliHardware" & _
                        "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDModelloHardware = '" + SidModelloHardware.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join TipiHardware" & _
                        "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                        " inner join ProduttoriHardware" & _
                        "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" & _
                        " inner join ModelliHardware" & _
                        "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDModelloHardware = '" + SidModelloHardware.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The per-model resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_modello_hardware + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' First-level cost-center nodes read SIDOrganizzazione and SIDCentroCosto from the
                ' Tag.
                Case TipoNodoAlberoStruttura.CentroCostoLivello1
                    Dim SidOrganizzazione As Guid
                    Dim SidCentroCosto As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidCentroCosto = CType(TN.Tag.SIDCentroCosto, Guid)
                    ' First-level cost-center node: the cost center is the one recorded on the
                    ' ticket's hardware item, and CentriCosto must hold it for the same
                    ' organization.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join CentriCosto" & _
                        "   on (Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione" & _
                        "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDCentroCosto = '" + SidCentroCosto.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' This is the view version of the cost-center join through the item.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join CentriCosto" & _
                        "   on (Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione" & _
                        "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDCentroCosto = '" + SidCentroCosto.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join CentriCosto" & _
                        "   on (Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione" & _
                        "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDCentroCosto = '" + SidCentroCosto.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The first-level cost-center resource is followed by a space and the node
                    ' text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_centro_di_costo_di_primo_livello + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Second-level nodes read SIDOrganizzazione and SIDCentroSubCosto. The parent SID
                ' is not read from the Tag; it is matched only through the join.
                Case TipoNodoAlberoStruttura.CentroCostoLivello2
                    Dim SidOrganizzazione As Guid
                    Dim SidCentroSubCosto As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidCentroSubCosto = CType(TN.Tag.SIDCentroSubCosto, Guid)
                    ' Second-level node: CentriSubCosto is matched on organization, first-level
                    ' SID and second-level SID together, so a second-level center counts only
                    ' under its own parent center.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join CentriSubCosto" & _
                        "   on (Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione" & _
                        "   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto" & _
                        "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDCentroSubCosto = '" + SidCentroSubCosto.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' This is the view version of the three-column CentriSubCosto join.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join CentriSubCosto" & _
                        "   on (Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione" & _
                        "   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto" & _
                        "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDCentroSubCosto = '" + SidCentroSubCosto.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join CentriSubCosto" & _
                        "   on (Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione" & _
                        "   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto" & _
                        "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDCentroSubCosto = '" + SidCentroSubCosto.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The second-level resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_centro_di_costo_di_secondo_livello + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Third-level nodes read SIDOrganizzazione and SIDCentroSubSubCosto from the Tag.
                Case TipoNodoAlberoStruttura.CentroCostoLivello3
                    Dim SidOrganizzazione As Guid
                    Dim SidCentroSubSubCosto As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidCentroSubSubCosto = CType(TN.Tag.SIDCentroSubSubCosto, Guid)
                    ' Third-level node: the filter is on Hardware.SIDCentroSubSubCosto against the
                    ' Tag's SIDCentroSubSubCosto, with the ticket's organization checked in the
                    ' where clause.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join CentriSubSubCosto" & _
                        "   on (Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione" & _
                        "   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto)" & _
                        "   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto" & _
                        "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDCentroSubSubCosto = '" + SidCentroSubSubCosto.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The closing parenthesis after the second condition does not end the on
                    ' clause. The two and conditions that follow still belong to it, so
                    ' CentriSubSubCosto is matched on all four columns.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join CentriSubSubCosto" & _
                        "   on (Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione" & _
                        "   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto)" & _
                        "   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto" & _
                        "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDCentroSubSubCosto = '" + SidCentroSubSubCosto.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join CentriSubSubCosto" & _
                        "   on (Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione" & _
                        "   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto)" & _
                        "   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto" & _
                        "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDCentroSubSubCosto = '" + SidCentroSubSubCosto.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The third-level resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_centro_di_costo_di_terzo_livello + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Contract nodes read SIDOrganizzazione and SIDContratto from the Tag.
                Case TipoNodoAlberoStruttura.Contratto
                    Dim SidOrganizzazione As Guid
                    Dim SidContratto As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidContratto = CType(TN.Tag.SIDContratto, Guid)
                    ' Contract node: this matches the contract stored on the ticket. The Contratti
                    ' join requires that contract to exist for the ticket's organization.
                    ElencoBase = _
                        " inner join Contratti" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDContratto = Contratti.SIDContratto)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Contratti.SIDContratto = '" + SidContratto.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The view version matches VWStoricoChiamateChiuse.SIDContratto to a Contratti
                    ' row of the same organization.
                    ElencoBase = _
                        " inner join Contratti" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDContratto = Contratti.SIDContratto)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Contratti.SIDContratto = '" + SidContratto.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Contratti" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDContratto = Contratti.SIDContratto)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Contratti.SIDContratto = '" + SidContratto.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The per-contract resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_contratto + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Coverage nodes read SIDOrganizzazione, SIDContratto and SIDCopertura, so the Tag
                ' needs all three.
                Case TipoNodoAlberoStruttura.TipoCopertura
                    Dim SidOrganizzazione As Guid
                    Dim SidContratto As Guid
                    Dim SidCopertura As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidContratto = CType(TN.Tag.SIDContratto, Guid)
                    SidCopertura = CType(TN.Tag.SIDCopertura, Guid)
                    ' Coverage node: the ticket is filtered on organization, contract and coverage
                    ' together, and ContrattiTipiCopertura must hold that coverage for that
                    ' contract. The same coverage SID under another contract is not matched.
                    ElencoBase = _
                        " inner join Contratti" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDContratto = Contratti.SIDContratto)" & _
                        " inner join ContrattiTipiCopertura" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDContratto = ContrattiTipiCopertura.SIDContratto" & _
                        "   and StoricoChiamate.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and StoricoChiamate.SIDContratto = '" + SidContratto.ToString + "'" & _
                        "   and StoricoChiamate.SIDCopertura = '" + SidCopertura.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The view version filters the same three ticket columns and keeps both joins.
                    ElencoBase = _
                        " inner join Contratti" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDContratto = Contratti.SIDContratto)" & _
                        " inner join ContrattiTipiCopertura" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDContratto = ContrattiTipiCopertura.SIDContratto" & _
                        "   and VWStoricoChiamateChiuse.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.SIDContratto = '" + SidContratto.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.SIDCopertura = '" + SidCopertura.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Contratti" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDContratto = Contratti.SIDContratto)" & _
                        " inner join ContrattiTipiCopertura" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDContratto = ContrattiTipiCopertura.SIDContratto" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDContratto = '" + SidContratto.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDCopertura = '" + SidCopertura.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The per-coverage resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_tipo_copertura + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Priority nodes read SIDOrganizzazione, SIDContratto and SIDPriorità, so the Tag
                ' needs all three.
                Case TipoNodoAlberoStruttura.TipoPriorità
                    Dim SidOrganizzazione As Guid
                    Dim SidContratto As Guid
                    Dim SidPriorità As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidContratto = CType(TN.Tag.SIDContratto, Guid)
                    SidPriorità = CType(TN.Tag.SIDPriorità, Guid)
                    ' Priority node: this uses the same three-part match as the coverage node,
                    ' through ContrattiTipiPriorità.
                    ElencoBase = _
                        " inner join Contratti" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDContratto = Contratti.SIDContratto)" & _
                        " inner join ContrattiTipiPriorità" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDContratto = ContrattiTipiPriorità.SIDContratto" & _
                        "   and StoricoChiamate.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and StoricoChiamate.SIDContratto = '" + SidContratto.ToString + "'" & _
                        "   and StoricoChiamate.SIDPriorità = '" + SidPriorità.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The view version filters the same three columns on VWStoricoChiamateChiuse.
                    ElencoBase = _
                        " inner join Contratti" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDContratto = Contratti.SIDContratto)" & _
                        " inner join ContrattiTipiPriorità" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDContratto = ContrattiTipiPriorità.SIDContratto" & _
                        "   and VWStoricoChiamateChiuse.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.SIDContratto = '" + SidContratto.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.SIDPriorità = '" + SidPriorità.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Contratti" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDContratto = Contratti.SIDContratto)" & _
                        " inner join ContrattiTipiPriorità" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDContratto = ContrattiTipiPriorità.SIDContratto" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDContratto = '" + SidContratto.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDPriorità = '" + SidPriorità.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The per-priority resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_tipo_priorità + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Support-group nodes read SIDOrganizzazione and SIDGruppoSupporto from the Tag.
                Case TipoNodoAlberoStruttura.GruppoSupporto
                    Dim SidOrganizzazione As Guid
                    Dim SidGruppoSupporto As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidGruppoSupporto = CType(TN.Tag.SIDGruppoSupporto, Guid)
                    ' Support-group node: this matches the group stored on the ticket. The join
                    ' requires the group to exist for the ticket's organization.
                    ElencoBase = _
                        " inner join GruppiSupporto" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and StoricoChiamate.SIDGruppoSupporto = '" + SidGruppoSupporto.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The view version filters VWStoricoChiamateChiuse.SIDGruppoSupporto directly,
                    ' and the GruppiSupporto row only has to exist.
                    ElencoBase = _
                        " inner join GruppiSupporto" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.SIDGruppoSupporto = '" + SidGruppoSupporto.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join GruppiSupporto" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = '" + SidGruppoSupporto.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The per-group resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_gruppo_supporto + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Operator nodes read SIDOrganizzazione, SIDGruppoSupporto and SIDOperatore from
                ' the Tag.
                Case TipoNodoAlberoStruttura.Operatore
                    Dim SidOrganizzazione As Guid
                    Dim SidGruppoSupporto As Guid
                    Dim SidOperatore As Guid
                    ' The operator node is the only case that asks for one more choice before any
                    ' query is built.
                    Dim DialogFormDialogSelezioneGenerico As FormDialogSelezioneGenerico
                    ' This holds the button the user pressed. It is tested once against
                    ' BUTTON_NESSUNO and then once per source against BUTTON_1.
                    Dim DialogRisultatoDialogSelezioneGenerico As DialogSelezioneGenericoBottoni

                    ' All three SIDs are read before the dialog opens, so a Tag lacking
                    ' SIDGruppoSupporto throws even if the user would then pick all groups.
                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidGruppoSupporto = CType(TN.Tag.SIDGruppoSupporto, Guid)
                    SidOperatore = CType(TN.Tag.SIDOperatore, Guid)
                    ' A new selection form is created for this one question and released right
                    ' after it closes.
                    DialogFormDialogSelezioneGenerico = New FormDialogSelezioneGenerico
                    ' The dialog result decides the scope. BUTTON_0 aborts. BUTTON_1 restricts the
                    ' tickets to the node's support group. Any other result lists the operator's
                    ' tickets across every group of the organization, because only BUTTON_1 adds
                    ' the group condition.
                    DialogRisultatoDialogSelezioneGenerico = _
                        DialogFormDialogSelezioneGenerico.ShowDialogConDati( _
                            My.Resources.Selezionare_il_tipo_di_elenco_desiderato, _
                            My.Resources.Vuoi_visualizzare_l_elenco_dei_ticket_per_gruppo_oppure_per_tutti_i_gruppi, _
                            My.Resources.Per_gruppo, _
                            My.Resources.Per_tutti_i_gruppi _
                        )
                    ' DoEvents processes pending window messages once the selection dialog has
                    ' closed, before the queries are built.
                    Application.DoEvents()
                    ' The form is disposed before its result is tested, so the Exit Sub below
                    ' needs no cleanup of its own.
                    DialogFormDialogSelezioneGenerico.Dispose()
                    ' BUTTON_0 ends the method without raising the event, just as cancelling a
                    ' date dialog does. The dates the user already gave are discarded.
                    If DialogRisultatoDialogSelezioneGenerico = DialogSelezioneGenericoBottoni.BUTTON_NESSUNO Then
                        ' The test just above is against BUTTON_NESSUNO, and only that value ends
                        ' the method here. The date form was already disposed before the Select.
                        Exit Sub
                    Else
                        ' The join ties the ticket to GruppiSupportoOperatori only by organization
                        ' and SIDOperatoreNT, not by support group, so that "all groups" reaches
                        ' the operator's tickets in every group. The rows are made distinct on the
                        ' columns used here, so an operator listed in several groups still gives
                        ' each ticket once in both the count and the list.
                        ElencoBase = _
                            " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT, SIDOperatore from GruppiSupportoOperatori) as GruppiSupportoOperatori" & _
                            "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" & _
                            "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" & _
                            " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'"
                        ' Here ElencoBase already ends with a where condition on the organization,
                        ' so the optional group piece and every later piece, FiltroData included,
                        ' can start with " and". The same button test is repeated for all three
                        ' sources, so the three counts and lists always share one scope.
                        If DialogRisultatoDialogSelezioneGenerico = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                            ' With BUTTON_1, the archive tail reads "where
                            ' StoricoChiamate.SIDOrganizzazione = '...' and
                            ' StoricoChiamate.SIDGruppoSupporto = '...' and
                            ' GruppiSupportoOperatori.SIDOperatore = '...' and
                            ' StoricoChiamate.DataChiusura is not null", followed by the dates.
                            ElencoBase = ElencoBase + _
                                "   and StoricoChiamate.SIDGruppoSupporto = '" + SidGruppoSupporto.ToString + "'"
                        End If
                        ' The operator is matched through GruppiSupportoOperatori.SIDOperatore,
                        ' taken from the Tag, while the ticket is linked through SIDOperatoreNT in
                        ' the join above.
                        ElencoBase = ElencoBase + _
                            "   and GruppiSupportoOperatori.SIDOperatore = '" + SidOperatore.ToString + "'" & _
                            "   and StoricoChiamate.DataChiusura is not null" & _
                            FiltroData
                        ElencoOrdinato = _
                            ElencoBase & _
                            " order by Organizzazioni.DescrizioneOrganizzazione," & _
                            "   StoricoChiamate.AnnoRiferimento," & _
                            "   StoricoChiamate.NumeroChiamata"
                        ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                        ' The list carries the same derived-table join, so the distinct collapsing
                        ' applies to both the count and the list.
                        ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                        ' The derived table takes GruppiSupportoOperatori as its alias. Every
                        ' later GruppiSupportoOperatori reference therefore resolves to the
                        ' distinct rows and not to the base table.
                        ElencoBase = _
                            " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT, SIDOperatore from GruppiSupportoOperatori) as GruppiSupportoOperatori" & _
                            "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" & _
                            "   and VWStoricoChiamateChiuse.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" & _
                            " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'"
                        ' This repeats the button test for VWStoricoChiamateChiuse, so this source
                        ' gets the same group scope as the archive.
                        If DialogRisultatoDialogSelezioneGenerico = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                            ElencoBase = ElencoBase + _
                                "   and VWStoricoChiamateChiuse.SIDGruppoSupporto = '" + SidGruppoSupporto.ToString + "'"
                        End If
                        ' The operator filter and the closure filter are added after the optional
                        ' group piece, matching the order used for the archive.
                        ElencoBase = ElencoBase + _
                            "   and GruppiSupportoOperatori.SIDOperatore = '" + SidOperatore.ToString + "'" & _
                            "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                            FiltroData
                        ElencoOrdinato = _
                            ElencoBase & _
                            " order by Organizzazioni.DescrizioneOrganizzazione," & _
                            "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                            "   VWStoricoChiamateChiuse.NumeroChiamata"
                        ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                        ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                        ElencoBase = _
                            " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT, SIDOperatore from GruppiSupportoOperatori) as GruppiSupportoOperatori" & _
                            "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" & _
                            "   and VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" & _
                            " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'"
                        ' This repeats the same test for VWStoricoChiamateAssegnateAMe.
                        If DialogRisultatoDialogSelezioneGenerico = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                            ElencoBase = ElencoBase + _
                                "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = '" + SidGruppoSupporto.ToString + "'"
                        End If
                        ' The third source gets the same operator and closure conditions.
                        ElencoBase = ElencoBase + _
                            "   and GruppiSupportoOperatori.SIDOperatore = '" + SidOperatore.ToString + "'" & _
                            "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                            FiltroData
                        ElencoOrdinato = _
                            ElencoBase & _
                            " order by Organizzazioni.DescrizioneOrganizzazione," & _
                            "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                            "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                        ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                        ' After this line all six strings carry the scope chosen in the dialog.
                        ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                        ' The title is the same whichever group scope was chosen.
                        NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_operatore + " " + TN.Text
                        RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)
                    End If

                ' Fault-type nodes read SIDOrganizzazione and SIDGuasto from the Tag.
                Case TipoNodoAlberoStruttura.TipoGuasto
                    Dim SidOrganizzazione As Guid
                    Dim SidGuasto As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidGuasto = CType(TN.Tag.SIDGuasto, Guid)
                    ' Fault-type node: this filters on the fault type stored on the ticket. The
                    ' TipiGuasto join requires that type to exist for the ticket's organization.
                    ElencoBase = _
                        " inner join TipiGuasto" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = TipiGuasto.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDGuasto = TipiGuasto.SIDGuasto)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and StoricoChiamate.SIDGuasto = '" + SidGuasto.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The view version filters VWStoricoChiamateChiuse.SIDGuasto, and the
                    ' TipiGuasto row only has to exist.
                    ElencoBase = _
                        " inner join TipiGuasto" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = TipiGuasto.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDGuasto = TipiGuasto.SIDGuasto)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.SIDGuasto = '" + SidGuasto.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join TipiGuasto" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiGuasto.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDGuasto = TipiGuasto.SIDGuasto)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDGuasto = '" + SidGuasto.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The per-fault-type resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_tipo_guasto + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Suspension-type nodes read SIDOrganizzazione and SIDSospensione from the Tag.
                Case TipoNodoAlberoStruttura.TipoSospensione
                    Dim SidOrganizzazione As Guid
                    Dim SidSospensione As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidSospensione = CType(TN.Tag.SIDSospensione, Guid)
                    ' Suspension-type node: this has the same shape as the fault-type node, over
                    ' SIDSospensione and TipiSospensione.
                    ElencoBase = _
                        " inner join TipiSospensione" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDSospensione = TipiSospensione.SIDSospensione)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and StoricoChiamate.SIDSospensione = '" + SidSospensione.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The view version filters VWStoricoChiamateChiuse.SIDSospensione, and the
                    ' TipiSospensione row only has to exist.
                    ElencoBase = _
                        " inner join TipiSospensione" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDSospensione = TipiSospensione.SIDSospensione)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.SIDSospensione = '" + SidSospensione.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join TipiSospensione" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDSospensione = TipiSospensione.SIDSospensione)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDSospensione = '" + SidSospensione.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The per-suspension-type resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_tipo_sospensione + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Repair-type nodes read SIDOrganizzazione and SIDRiparazione from the Tag.
                Case TipoNodoAlberoStruttura.TipoRiparazione
                    Dim SidOrganizzazione As Guid
                    Dim SidRiparazione As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidRiparazione = CType(TN.Tag.SIDRiparazione, Guid)
                    ' Repair-type node: this has the same shape, over SIDRiparazione and
                    ' TipiRiparazione.
                    ElencoBase = _
                        " inner join TipiRiparazione" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = TipiRiparazione.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDRiparazione = TipiRiparazione.SIDRiparazione)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and StoricoChiamate.SIDRiparazione = '" + SidRiparazione.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The view version filters VWStoricoChiamateChiuse.SIDRiparazione, and the
                    ' TipiRiparazione row only has to exist.
                    ElencoBase = _
                        " inner join TipiRiparazione" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = TipiRiparazione.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDRiparazione = TipiRiparazione.SIDRiparazione)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.SIDRiparazione = '" + SidRiparazione.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join TipiRiparazione" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiRiparazione.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDRiparazione = TipiRiparazione.SIDRiparazione)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDRiparazione = '" + SidRiparazione.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The per-repair-type resource is followed by a space and the node text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_tipo_riparazione + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' First-flag nodes read SIDOrganizzazione and SIDFlag1 from the Tag.
                Case TipoNodoAlberoStruttura.Flag1
                    Dim SidOrganizzazione As Guid
                    Dim SidFlag1 As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidFlag1 = CType(TN.Tag.SIDFlag1, Guid)
                    ' Flag node: the value belongs to one organization and is taken from the Tag
                    ' together with it, unlike the flag-group nodes, which span organizations.
                    ElencoBase = _
                        " inner join TipiFlag1" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDFlag1 = TipiFlag1.SIDFlag1)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and TipiFlag1.SIDFlag1 = '" + SidFlag1.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The filter is on TipiFlag1.SIDFlag1, which the join makes equal to the
                    ' ticket's SIDFlag1.
                    ElencoBase = _
                        " inner join TipiFlag1" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDFlag1 = TipiFlag1.SIDFlag1)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and TipiFlag1.SIDFlag1 = '" + SidFlag1.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join TipiFlag1" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDFlag1 = TipiFlag1.SIDFlag1)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and TipiFlag1.SIDFlag1 = '" + SidFlag1.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The six flag cases in this part of the Select share the per-flag resource,
                    ' so only the node text tells them apart.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_flag + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Second-flag nodes read SIDOrganizzazione and SIDFlag2 from the Tag.
                Case TipoNodoAlberoStruttura.Flag2
                    Dim SidOrganizzazione As Guid
                    Dim SidFlag2 As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidFlag2 = CType(TN.Tag.SIDFlag2, Guid)
                    ' This has the same shape as the first flag node, over SIDFlag2 and TipiFlag2.
                    ElencoBase = _
                        " inner join TipiFlag2" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDFlag2 = TipiFlag2.SIDFlag2)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and TipiFlag2.SIDFlag2 = '" + SidFlag2.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' This is the view version with TipiFlag2.
                    ElencoBase = _
                        " inner join TipiFlag2" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDFlag2 = TipiFlag2.SIDFlag2)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and TipiFlag2.SIDFlag2 = '" + SidFlag2.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join TipiFlag2" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDFlag2 = TipiFlag2.SIDFlag2)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and TipiFlag2.SIDFlag2 = '" + SidFlag2.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_flag + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Third-flag nodes read SIDOrganizzazione and SIDFlag3 from the Tag.
                Case TipoNodoAlberoStruttura.Flag3
                    Dim SidOrganizzazione As Guid
                    Dim SidFlag3 As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidFlag3 = CType(TN.Tag.SIDFlag3, Guid)
                    ' This has the same shape, over SIDFlag3 and TipiFlag3.
                    ElencoBase = _
                        " inner join TipiFlag3" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDFlag3 = TipiFlag3.SIDFlag3)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and TipiFlag3.SIDFlag3 = '" + SidFlag3.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' This is the view version with TipiFlag3.
                    ElencoBase = _
                        " inner join TipiFlag3" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDFlag3 = TipiFlag3.SIDFlag3)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and TipiFlag3.SIDFlag3 = '" + SidFlag3.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join TipiFlag3" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDFlag3 = TipiFlag3.SIDFlag3)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and TipiFlag3.SIDFlag3 = '" + SidFlag3.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_flag + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' First hardware-flag nodes read SIDOrganizzazione and SIDFlag1Hardware from the
                ' Tag.
                Case TipoNodoAlberoStruttura.Flag1Hardware
                    Dim SidOrganizzazione As Guid
                    Dim SidFlag1Hardware As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidFlag1Hardware = CType(TN.Tag.SIDFlag1Hardware, Guid)
                    ' Hardware flag node: the flag is the one recorded on the ticket's hardware
                    ' item, not on the ticket, and must exist in TipiFlag1Hardware for the same
                    ' organization.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join TipiFlag1Hardware" & _
                        "   on (Hardware.SIDOrganizzazione = TipiFlag1Hardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDFlag1Hardware = TipiFlag1Hardware.SIDFlag1Hardware)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDFlag1Hardware = '" + SidFlag1Hardware.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' The view version reaches the flag through the item, just as the archive
                    ' version does.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join TipiFlag1Hardware" & _
                        "   on (Hardware.SIDOrganizzazione = TipiFlag1Hardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDFlag1Hardware = TipiFlag1Hardware.SIDFlag1Hardware)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDFlag1Hardware = '" + SidFlag1Hardware.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join TipiFlag1Hardware" & _
                        "   on (Hardware.SIDOrganizzazione = TipiFlag1Hardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDFlag1Hardware = TipiFlag1Hardware.SIDFlag1Hardware)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDFlag1Hardware = '" + SidFlag1Hardware.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The title uses the same per-flag resource as the ticket flag cases.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_flag + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Second hardware-flag nodes read SIDOrganizzazione and SIDFlag2Hardware from the
                ' Tag.
                Case TipoNodoAlberoStruttura.Flag2Hardware
                    Dim SidOrganizzazione As Guid
                    Dim SidFlag2Hardware As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidFlag2Hardware = CType(TN.Tag.SIDFlag2Hardware, Guid)
                    ' This has the same shape as the first hardware flag, over SIDFlag2Hardware
                    ' and TipiFlag2Hardware.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join TipiFlag2Hardware" & _
                        "   on (Hardware.SIDOrganizzazione = TipiFlag2Hardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDFlag2Hardware = TipiFlag2Hardware.SIDFlag2Hardware)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDFlag2Hardware = '" + SidFlag2Hardware.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' This is the view version with TipiFlag2Hardware.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join TipiFlag2Hardware" & _
                        "   on (Hardware.SIDOrganizzazione = TipiFlag2Hardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDFlag2Hardware = TipiFlag2Hardware.SIDFlag2Hardware)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDFlag2Hardware = '" + SidFlag2Hardware.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join TipiFlag2Hardware" & _
                        "   on (Hardware.SIDOrganizzazione = TipiFlag2Hardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDFlag2Hardware = TipiFlag2Hardware.SIDFlag2Hardware)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDFlag2Hardware = '" + SidFlag2Hardware.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_flag + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Third hardware-flag nodes read SIDOrganizzazione and SIDFlag3Hardware from the
                ' Tag.
                Case TipoNodoAlberoStruttura.Flag3Hardware
                    Dim SidOrganizzazione As Guid
                    Dim SidFlag3Hardware As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidFlag3Hardware = CType(TN.Tag.SIDFlag3Hardware, Guid)
                    ' This has the same shape, over SIDFlag3Hardware and TipiFlag3Hardware.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join TipiFlag3Hardware" & _
                        "   on (Hardware.SIDOrganizzazione = TipiFlag3Hardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDFlag3Hardware = TipiFlag3Hardware.SIDFlag3Hardware)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDFlag3Hardware = '" + SidFlag3Hardware.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' This is the view version with TipiFlag3Hardware.
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join TipiFlag3Hardware" & _
                        "   on (Hardware.SIDOrganizzazione = TipiFlag3Hardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDFlag3Hardware = TipiFlag3Hardware.SIDFlag3Hardware)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDFlag3Hardware = '" + SidFlag3Hardware.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ElencoBase = _
                        " inner join Hardware" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                        " inner join TipiFlag3Hardware" & _
                        "   on (Hardware.SIDOrganizzazione = TipiFlag3Hardware.SIDOrganizzazione" & _
                        "   and Hardware.SIDFlag3Hardware = TipiFlag3Hardware.SIDFlag3Hardware)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and Hardware.SIDFlag3Hardware = '" + SidFlag3Hardware.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The title uses the same per-flag resource as the other five flag cases.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_flag + " " + TN.Text
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

                ' Accessory-service nodes read SIDOrganizzazione and SIDServizioAccessorio from
                ' the Tag. This is the only case that replaces the list heads built at the top.
                Case TipoNodoAlberoStruttura.VoceContratto
                    Dim SidOrganizzazione As Guid
                    Dim SidServizioAccessorio As Guid

                    SidOrganizzazione = CType(TN.Tag.SIDOrganizzazione, Guid)
                    SidServizioAccessorio = CType(TN.Tag.SIDServizioAccessorio, Guid)
                    ' This case replaces all three list heads with copies that add distinct and
                    ' also select Organizzazioni.DescrizioneOrganizzazione. The distinct collapses
                    ' the rows that the StoricoChiamateServiziAccessori join repeats when a ticket
                    ' has the same service recorded more than once. SQL Server rejects select
                    ' distinct when an order by item is missing from the select list, so the
                    ' description column has to be selected for the order by below. Apart from
                    ' distinct and that column, the list must stay identical to the head at the
                    ' top of the method, so the three result sets keep the same columns in the
                    ' same order.
                    ElencoTicketsChiusi = _
                        "Select distinct StoricoChiamate.SIDOrganizzazione," & _
                        " StoricoChiamate.AnnoRiferimento," & _
                        " StoricoChiamate.NumeroChiamata," & _
                        " StoricoChiamate.SIDHardware," & _
                        " StoricoChiamate.NomeContatto," & _
                        " StoricoChiamate.TelefonoContatto," & _
                        " StoricoChiamate.EMailContatto," & _
                        " StoricoChiamate.SIDContratto," & _
                        " StoricoChiamate.SIDPriorità," & _
                        " StoricoChiamate.SIDCopertura," & _
                        " StoricoChiamate.DataApertura," & _
                        " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura," & _
                        " StoricoChiamate.SIDGuasto," & _
                        " StoricoChiamate.NoteGuasto," & _
                        " StoricoChiamate.SIDGruppoSupporto," & _
                        " StoricoChiamate.DataAssegnazione," & _
                        " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," & _
                        " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," & _
                        " StoricoChiamate.DataSospensione," & _
                        " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione," & _
                        " StoricoChiamate.SIDSospensione," & _
                        " StoricoChiamate.NoteSospensione," & _
                        " StoricoChiamate.DataChiusura," & _
                        " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura," & _
                        " StoricoChiamate.SIDRiparazione," & _
                        " StoricoChiamate.NoteRiparazione," & _
                        " StoricoChiamate.SIDFlag1," & _
                        " StoricoChiamate.NoteFlag1," & _
                        " StoricoChiamate.SIDFlag2," & _
                        " StoricoChiamate.NoteFlag2," & _
                        " StoricoChiamate.SIDFlag3," & _
                        " StoricoChiamate.NoteFlag3," & _
                        " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica," & _
                        " StoricoChiamate.DataModifica," & _
                        " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione," & _
                        "   StoricoChiamate.SIDContratto," & _
                        "   StoricoChiamate.SIDCopertura," & _
                        "   StoricoChiamate.SIDPriorità," & _
                        "   StoricoChiamate.SIDHardware," & _
                        "   StoricoChiamate.DataApertura) as DataResponseLimite," & _
                        " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione," & _
                        "   StoricoChiamate.SIDContratto," & _
                        "   StoricoChiamate.SIDCopertura," & _
                        "   StoricoChiamate.SIDPriorità," & _
                        "   StoricoChiamate.SIDHardware," & _
                        "   StoricoChiamate.DataApertura) as DataFixLimite," & _
                        " Organizzazioni.DescrizioneOrganizzazione" & _
                        " from StoricoChiamate" & _
                        " inner join Organizzazioni" & _
                        "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    ' Accessory services are matched to the ticket by its full key: organization,
                    ' AnnoRiferimento and NumeroChiamata. The filter is on the
                    ' SIDServizioAccessorio from the Tag.
                    ElencoBase = _
                        " inner join StoricoChiamateServiziAccessori" & _
                        "   on (StoricoChiamate.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" & _
                        "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" & _
                        "   and StoricoChiamate.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)" & _
                        " where StoricoChiamate.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" + SidServizioAccessorio.ToString + "'" & _
                        "   and StoricoChiamate.DataChiusura is not null" & _
                        FiltroData
                    ' Every order by column is in the distinct select list:
                    ' DescrizioneOrganizzazione was added, and AnnoRiferimento and NumeroChiamata
                    ' were already selected.
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   StoricoChiamate.AnnoRiferimento," & _
                        "   StoricoChiamate.NumeroChiamata"
                    ' The count head is not replaced and stays a plain count(*). It counts joined
                    ' rows, so a ticket with the same service recorded twice is counted twice,
                    ' while the distinct list shows it once.
                    ElencoTicketsChiusiConta = ElencoTicketsChiusiConta + ElencoBase
                    ' The archive list now joins the distinct head to this tail, so each ticket
                    ' appears once even when the service join repeats it.
                    ElencoTicketsChiusi = ElencoTicketsChiusi + ElencoOrdinato
                    ' This is the distinct copy of the VWStoricoChiamateChiuse head. It must be
                    ' assigned before the list is extended at the end of this block, or the order
                    ' by would be appended to the head without distinct.
                    ElencoChiamateChiuse = _
                        "Select distinct VWStoricoChiamateChiuse.SIDOrganizzazione," & _
                        " VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        " VWStoricoChiamateChiuse.NumeroChiamata," & _
                        " VWStoricoChiamateChiuse.SIDHardware," & _
                        " VWStoricoChiamateChiuse.NomeContatto," & _
                        " VWStoricoChiamateChiuse.TelefonoContatto," & _
                        " VWStoricoChiamateChiuse.EMailContatto," & _
                        " VWStoricoChiamateChiuse.SIDContratto," & _
                        " VWStoricoChiamateChiuse.SIDPriorità," & _
                        " VWStoricoChiamateChiuse.SIDCopertura," & _
                        " VWStoricoChiamateChiuse.DataApertura," & _
                        " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreApertura) as LoginOperatoreApertura," & _
                        " VWStoricoChiamateChiuse.SIDGuasto," & _
                        " VWStoricoChiamateChiuse.NoteGuasto," & _
                        " VWStoricoChiamateChiuse.SIDGruppoSupporto," & _
                        " VWStoricoChiamateChiuse.DataAssegnazione," & _
                        " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," & _
                        " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," & _
                        " VWStoricoChiamateChiuse.DataSospensione," & _
                        " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreSospensione) as LoginOperatoreSospensione," & _
                        " VWStoricoChiamateChiuse.SIDSospensione," & _
                        " VWStoricoChiamateChiuse.NoteSospensione," & _
                        " VWStoricoChiamateChiuse.DataChiusura," & _
                        " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreChiusura) as LoginOperatoreChiusura," & _
                        " VWStoricoChiamateChiuse.SIDRiparazione," & _
                        " VWStoricoChiamateChiuse.NoteRiparazione," & _
                        " VWStoricoChiamateChiuse.SIDFlag1," & _
                        " VWStoricoChiamateChiuse.NoteFlag1," & _
                        " VWStoricoChiamateChiuse.SIDFlag2," & _
                        " VWStoricoChiamateChiuse.NoteFlag2," & _
                        " VWStoricoChiamateChiuse.SIDFlag3," & _
                        " VWStoricoChiamateChiuse.NoteFlag3," & _
                        " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreModifica) as LoginOperatoreModifica," & _
                        " VWStoricoChiamateChiuse.DataModifica," & _
                        " dbo.FNDateResponseLimit(VWStoricoChiamateChiuse.SIDOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.SIDContratto," & _
                        "   VWStoricoChiamateChiuse.SIDCopertura," & _
                        "   VWStoricoChiamateChiuse.SIDPriorità," & _
                        "   VWStoricoChiamateChiuse.SIDHardware," & _
                        "   VWStoricoChiamateChiuse.DataApertura) as DataResponseLimite," & _
                        " dbo.FNDateFixLimit(VWStoricoChiamateChiuse.SIDOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.SIDContratto," & _
                        "   VWStoricoChiamateChiuse.SIDCopertura," & _
                        "   VWStoricoChiamateChiuse.SIDPriorità," & _
                        "   VWStoricoChiamateChiuse.SIDHardware," & _
                        "   VWStoricoChiamateChiuse.DataApertura) as DataFixLimite," & _
                        " Organizzazioni.DescrizioneOrganizzazione" & _
                        " from VWStoricoChiamateChiuse" & _
                        " inner join Organizzazioni" & _
                        "   on VWStoricoChiamateChiuse.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    ' The base for VWStoricoChiamateChiuse uses the same full-key join to
                    ' StoricoChiamateServiziAccessori, with every reference naming the view.
                    ElencoBase = _
                        " inner join StoricoChiamateServiziAccessori" & _
                        "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateChiuse.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" & _
                        "   and VWStoricoChiamateChiuse.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)" & _
                        " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" + SidServizioAccessorio.ToString + "'" & _
                        "   and VWStoricoChiamateChiuse.DataChiusura is not null" & _
                        FiltroData
                    ' The order by again uses only selected columns of the distinct view head.
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateChiuse.AnnoRiferimento," & _
                        "   VWStoricoChiamateChiuse.NumeroChiamata"
                    ' The view count is likewise left as a plain count(*) over the joined rows.
                    ElencoChiamateChiuseConta = ElencoChiamateChiuseConta + ElencoBase
                    ElencoChiamateChiuse = ElencoChiamateChiuse + ElencoOrdinato
                    ' This is the distinct copy of the VWStoricoChiamateAssegnateAMe head, with
                    ' the same reasons and the same ordering requirement as the other two copies.
                    ElencoChiamateAperte = _
                        "Select distinct VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
                        " VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        " VWStoricoChiamateAssegnateAMe.NumeroChiamata," & _
                        " VWStoricoChiamateAssegnateAMe.SIDHardware," & _
                        " VWStoricoChiamateAssegnateAMe.NomeContatto," & _
                        " VWStoricoChiamateAssegnateAMe.TelefonoContatto," & _
                        " VWStoricoChiamateAssegnateAMe.EMailContatto," & _
                        " VWStoricoChiamateAssegnateAMe.SIDContratto," & _
                        " VWStoricoChiamateAssegnateAMe.SIDPriorità," & _
                        " VWStoricoChiamateAssegnateAMe.SIDCopertura," & _
                        " VWStoricoChiamateAssegnateAMe.DataApertura," & _
                        " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura," & _
                        " VWStoricoChiamateAssegnateAMe.SIDGuasto," & _
                        " VWStoricoChiamateAssegnateAMe.NoteGuasto," & _
                        " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto," & _
                        " VWStoricoChiamateAssegnateAMe.DataAssegnazione," & _
                        " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," & _
                        " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," & _
                        " VWStoricoChiamateAssegnateAMe.DataSospensione," & _
                        " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione," & _
                        " VWStoricoChiamateAssegnateAMe.SIDSospensione," & _
                        " VWStoricoChiamateAssegnateAMe.NoteSospensione," & _
                        " VWStoricoChiamateAssegnateAMe.DataChiusura," & _
                        " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura," & _
                        " VWStoricoChiamateAssegnateAMe.SIDRiparazione," & _
                        " VWStoricoChiamateAssegnateAMe.NoteRiparazione," & _
                        " VWStoricoChiamateAssegnateAMe.SIDFlag1," & _
                        " VWStoricoChiamateAssegnateAMe.NoteFlag1," & _
                        " VWStoricoChiamateAssegnateAMe.SIDFlag2," & _
                        " VWStoricoChiamateAssegnateAMe.NoteFlag2," & _
                        " VWStoricoChiamateAssegnateAMe.SIDFlag3," & _
                        " VWStoricoChiamateAssegnateAMe.NoteFlag3," & _
                        " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica," & _
                        " VWStoricoChiamateAssegnateAMe.DataModifica," & _
                        " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.SIDContratto," & _
                        "   VWStoricoChiamateAssegnateAMe.SIDCopertura," & _
                        "   VWStoricoChiamateAssegnateAMe.SIDPriorità," & _
                        "   VWStoricoChiamateAssegnateAMe.SIDHardware," & _
                        "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite," & _
                        " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.SIDContratto," & _
                        "   VWStoricoChiamateAssegnateAMe.SIDCopertura," & _
                        "   VWStoricoChiamateAssegnateAMe.SIDPriorità," & _
                        "   VWStoricoChiamateAssegnateAMe.SIDHardware," & _
                        "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite," & _
                        " Organizzazioni.DescrizioneOrganizzazione" & _
                        " from VWStoricoChiamateAssegnateAMe" & _
                        " inner join Organizzazioni" & _
                        "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    ' The base for VWStoricoChiamateAssegnateAMe uses the same full-key join, with
                    ' every reference naming that view.
                    ElencoBase = _
                        " inner join StoricoChiamateServiziAccessori" & _
                        "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" & _
                        "   and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" & _
                        "   and VWStoricoChiamateAssegnateAMe.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)" & _
                        " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SidOrganizzazione.ToString + "'" & _
                        "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" + SidServizioAccessorio.ToString + "'" & _
                        "   and VWStoricoChiamateAssegnateAMe.DataChiusura is not null" & _
                        FiltroData
                    ' The order by is built the same way for VWStoricoChiamateAssegnateAMe.
                    ElencoOrdinato = _
                        ElencoBase & _
                        " order by Organizzazioni.DescrizioneOrganizzazione," & _
                        "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                        "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"
                    ' The third count follows the same rule as the other two and is not made
                    ' distinct.
                    ElencoChiamateAperteConta = ElencoChiamateAperteConta + ElencoBase
                    ElencoChiamateAperte = ElencoChiamateAperte + ElencoOrdinato
                    ' The title names the accessory service through the node's text.
                    NomeQuery = My.Resources.Elenco_chiamate_chiuse_per_servizio_accessorio + " " + TN.Text
                    ' The event receives the distinct list strings, while the three count strings
                    ' are the plain heads with this tail.
                    RaiseEvent RichiestaQueryChiamateChiuse250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase, ElencoTicketsChiusiConta, ElencoChiamateChiuseConta, ElencoChiamateAperteConta, ElencoTicketsChiusi, ElencoChiamateChiuse, ElencoChiamateAperte, NomeQuery)

            End Select
        Else
            ' On No neither dialog was shown. The form created with the declarations is released
            ' here.
            DialogFormInserimentoData.Dispose()
        End If
    End Sub ' EnumeraChiamateChiuse250

#End Region ' Enumera chiamate chiuse storicizzate

End Class ' Asset

' Builds three SQL queries and two description strings for a call-backlog chart, scoped to the
' node selected in the structure tree, and publishes them through an event without running them.
' After the user agrees to a possibly slow run, the same date dialog asks for an optional start
' date and then an optional end date; cancelling either dialog ends the routine without raising
' the event. The node type picks the scope: organization, contract, support group, operator within
' a group, or operator across the organization. Every scope reuses one derived table of per-day
' opened, closed and suspended counts from StoricoChiamate, differing only in its key columns and
' filters. The queries, the descriptions, the server and database names and the timeout then go
' out through RichiestaQueryGraficoBacklogTicket.
Imports System.ServiceProcess
Imports LanleRix.ModuliComuni
Imports LanleRix.DBM
Imports LanleRix.Forms
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliStampa
Imports LanleRix.ImageControls

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Everything is read from Albero.SelectedNode, so a node must be selected when this runs. Its
    ''' Tag must expose TipoNodo, NomeServer, NomeDataBase and the SID members that the matching
    ''' Case reads. These members are reached by late binding, so a missing member fails only at run
    ''' time, not at compile time.
    ''' </summary>
    Public Sub MostraGraficoBacklogChiamate250()

        ' One dialog instance serves both the start-date and the end-date prompt. It is disposed
        ' at the end of the Sub.
        Dim frmModule As New FormInserimentoData
        ' DATA_DUMMY means "no date chosen". Each later comparison against it decides whether a
        ' range bound, a before-start total and a phrase in the description are produced.
        Dim DataIniziale As Date = DATA_DUMMY
        Dim AnnoDataIniziale As String
        Dim MeseDataIniziale As String
        Dim GiornoDataIniziale As String
        Dim DataFinale As Date = DATA_DUMMY
        Dim AnnoDataFinale As String
        Dim MeseDataFinale As String
        Dim GiornoDataFinale As String
        ' AndClause starts as Nothing, and VB string concatenation treats Nothing as an empty
        ' string. With no dates chosen it adds nothing to the WHERE clauses. With both dates it
        ' holds two conditions, lower bound first.
        Dim AndClause As String
        Dim TreeNodeInst As New System.Windows.Forms.TreeNode
        Dim TipoNodo As LanleRix.StoredProcedures.TipoNodoAlberoStruttura = Nothing
        Dim NomeServer As String
        Dim NomeDataBase As String

        Dim FromClause As String
        Dim QueryTotali As String
        Dim QueryGrafico As String
        Dim QueryDescrizione As String
        Dim WhereClause As String
        Dim Descrizione As String
        Dim DescrizioneCompleta As String

        TreeNodeInst = Me.Albero.SelectedNode

        ' TipoNodo selects the Case below. Two node types share each of the first four Cases and
        ' get identical queries.
        TipoNodo = CType(TreeNodeInst.Tag.TipoNodo, LanleRix.StoredProcedures.TipoNodoAlberoStruttura)

        ' Server and database names are not used in the SQL text. They go to the description
        ' lookups and, through the event, to whatever runs the queries.
        NomeServer = CType(TreeNodeInst.Tag.NomeServer, String)
        NomeDataBase = CType(TreeNodeInst.Tag.NomeDataBase, String)

        ' Answering No skips both date dialogs and the event, and control falls straight through
        ' to the disposal at the end.
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata + ". " + My.Resources.Vuoi_proseguire, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = vbYes Then
            'inserimento della data iniziale per l'elaborazione
            DataIniziale = DATA_DUMMY
            ' A False return (dialog cancelled) ends the routine with no end-date prompt and no
            ' event. On confirm, DataIniziale is tested afterwards. If it still equals DATA_DUMMY,
            ' no lower bound and no before-start totals are produced.
            If frmModule.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, Me.FormatoDataBreve_internal, "", DataIniziale) Then
                If DataIniziale <> DATA_DUMMY Then
                    ' Taking Right of a left-padded string gives fixed widths. Month 3 becomes
                    ' "003" and then "03", and day 12 becomes "0012" and then "12". A year below
                    ' 1000 is padded the same way to four digits.
                    AnnoDataIniziale = Strings.Right("0000" & DataIniziale.Year, 4)
                    MeseDataIniziale = Strings.Right("00" & DataIniziale.Month, 2)
                    GiornoDataIniziale = Strings.Right("00" & DataIniziale.Day, 2)
                    ' The ODBC escape { d 'yyyy-mm-dd' } hands the server a date literal that does
                    ' not depend on locale. It is compared with Data, which the derived table has
                    ' already cast to a date, so the start day itself is included.
                    AndClause = AndClause & " and Data >= { d '" + AnnoDataIniziale & "-" & MeseDataIniziale & "-" & GiornoDataIniziale + "' }"
                End If

                'inserimento della data finale per l'elaborazione
                DataFinale = DATA_DUMMY
                ' Same pattern for the end date. Cancelling here also ends without raising the
                ' event, even when a start date was already chosen.
                If frmModule.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, Me.FormatoDataBreve_internal, "", DataFinale) Then
                    If DataFinale <> DATA_DUMMY Then
                        AnnoDataFinale = Strings.Right("0000" & DataFinale.Year, 4)
                        MeseDataFinale = Strings.Right("00" & DataFinale.Month, 2)
                        GiornoDataFinale = Strings.Right("00" & DataFinale.Day, 2)
                        ' Data carries no time part after the cast, so <= includes every call of
                        ' the end day.
                        AndClause = AndClause & " and Data <= { d '" + AnnoDataFinale & "-" & MeseDataFinale & "-" & GiornoDataFinale + "' }"
                    End If

                    Dim SIDOrganizzazione As System.Guid
                    Dim DescrizioneOrganizzazione As String
                    Dim SIDContratto As System.Guid
                    Dim SIDGruppoSupporto As System.Guid
                    Dim SIDOperatore As System.Guid

                    Dim DescrizioneContratto As String
                    Dim DescrizioneGruppoSupporto As String
                    Dim DescrizioneOperatore As String

                    ' Each Case repeats the same three-branch derived table, changing only the key
                    ' columns it groups on and filters by. Any change to the counting logic has to
                    ' be made in all five copies.
                    Select Case TipoNodo
                        Case LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Organizzazione, LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GrafSupportoBackLog
                            ' The SID comes from the tag and the description comes from the
                            ' database. The description feeds only the two title strings, never
                            ' the SQL.
                            SIDOrganizzazione = CType(TreeNodeInst.Tag.SIDOrganizzazione, System.Guid)
                            DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
                            ' The outer query sums the inner rows per organization and day. Each
                            ' QueryEsterna row therefore holds one day's opened and closed totals
                            ' for one organization. A day with no activity produces no row at all.
                            FromClause = " from (select SIDOrganizzazione, Data, sum(ChiamateAperte) as ChiamateAperteTotali, sum(ChiamateChiuse) as ChiamateChiuseTotali, SUM(ChiamateSospese) as ChiamateSospeseTotali"
                            ' Opening branch: casting DataApertura to date drops the time. Two
                            ' calls opened at 09:10 and 17:45 on the same day give one row with
                            ' ChiamateAperte = 2. Every call appears here, whether or not it is
                            ' closed.
                            FromClause = FromClause & " from (select SIDOrganizzazione, cast(DataApertura as date) as Data, count(*) as ChiamateAperte, 0 as ChiamateChiuse, 0 as ChiamateSospese"
                            FromClause = FromClause & "        from StoricoChiamate"
                            FromClause = FromClause & "        group by SIDOrganizzazione, cast(DataApertura as date)"
                            ' A plain union removes duplicate rows, but none arise here. Group by
                            ' makes the rows within a branch distinct. Each branch also puts its
                            ' count, which is at least 1, in a different column with zeros in the
                            ' others, so no row from one branch can equal a row from another.
                            FromClause = FromClause & "      union"
                            ' Closing branch: only closed calls, counted on the day they were
                            ' closed, with zeros in the opened and suspended columns.
                            FromClause = FromClause & "      select SIDOrganizzazione, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, count(*) as ChiamateChiuse, 0 as ChiamateSospese"
                            FromClause = FromClause & "        from StoricoChiamate"
                            FromClause = FromClause & "        where DataChiusura is not null"
                            FromClause = FromClause & "        group by SIDOrganizzazione, cast(DataChiusura as date)"
                            FromClause = FromClause & "      union"
                            ' Suspension branch: calls that have both a suspension date and a
                            ' closure date. They are counted on their closure day, not on the
                            ' suspension day.
                            FromClause = FromClause & "        select SIDOrganizzazione, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, 0 as ChiamateChiuse, count(*) as ChiamateSospese"
                            FromClause = FromClause & "        from StoricoChiamate"
                            FromClause = FromClause & "        where DataSospensione is not null and DataChiusura is not null"
                            FromClause = FromClause & "        group by SIDOrganizzazione, cast(DataChiusura as date)) as QueryInterna"
                            FromClause = FromClause & " group by SIDOrganizzazione, Data) as QueryEsterna"
                            ' QueryTotali sums opened and closed calls dated strictly before the
                            ' start date, for example 120 opened and 95 closed, giving the volume
                            ' accumulated before the charted range. The end date plays no part in
                            ' it.
                            QueryTotali = "Select sum(ChiamateAperteTotali) as ChiamateAperteTotali,"
                            QueryTotali = QueryTotali & " sum(ChiamateChiuseTotali) as ChiamateChiuseTotali"
                            QueryGrafico = "Select Data, ChiamateAperteTotali, ChiamateChiuseTotali"
                            ' QueryDescrizione counts rows of the derived table within the range.
                            ' That is one row per active day per key, not one per call.
                            QueryDescrizione = "Select count(*) as NumeroRecord"
                            ' Guid.ToString gives the hyphenated 36-character form, embedded here
                            ' as a quoted SQL string literal.
                            WhereClause = " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                            ' The date conditions follow the scope filter. With no dates chosen,
                            ' WhereClause is just the scope condition.
                            WhereClause = WhereClause & AndClause
                            If DataIniziale <> DATA_DUMMY Then
                                QueryTotali = QueryTotali & FromClause
                                QueryTotali = QueryTotali & " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                                ' Data < start is the exact complement of Data >= start in
                                ' AndClause, so no day is counted both in the totals and in the
                                ' chart rows.
                                QueryTotali = QueryTotali & "  and Data < { d '" + AnnoDataIniziale & "-" & MeseDataIniziale & "-" & GiornoDataIniziale + "' }"
                            Else
                                ' Without a start date the chart range begins at the earliest
                                ' data, so there is nothing before it. The constant zeros keep the
                                ' same two column names as the other branch.
                                QueryTotali = "select 0 as ChiamateAperteTotali, 0 as ChiamateChiuseTotali"
                            End If
                            ' Both range queries share FromClause and WhereClause, so the count
                            ' and the chart rows describe the same set of rows.
                            QueryDescrizione = QueryDescrizione & FromClause & WhereClause
                            QueryGrafico = QueryGrafico & FromClause & WhereClause
                            ' Descrizione is the short title. DescrizioneCompleta gets the
                            ' date-range sentence appended after the Select.
                            Descrizione = My.Resources.Backlog_per + " " + DescrizioneOrganizzazione
                            DescrizioneCompleta = My.Resources.Backlog_per + " " + DescrizioneOrganizzazione + "."
                        Case LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Contratto, LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Backlog
                            SIDOrganizzazione = CType(TreeNodeInst.Tag.SIDOrganizzazione, System.Guid)
                            SIDContratto = CType(TreeNodeInst.Tag.SIDContratto, System.Guid)
                            DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
                            DescrizioneContratto = LeggiDescrizioneContratto250(NomeServer, NomeDataBase, SIDOrganizzazione, SIDContratto)
                            ' Same derived table with SIDContratto added to every select list and
                            ' group by, so each row is one contract on one day.
                            FromClause = " from (select SIDOrganizzazione, SIDContratto, Data, sum(ChiamateAperte) as ChiamateAperteTotali, sum(ChiamateChiuse) as ChiamateChiuseTotali, sum(ChiamateSospese) as ChiamateSospeseTotali"
                            FromClause = FromClause & " from (select SIDOrganizzazione, SIDContratto, cast(DataApertura as date) as Data, count(*) as ChiamateAperte, 0 as ChiamateChiuse, 0 as ChiamateSospese"
                            FromClause = FromClause & "        from StoricoChiamate"
                            FromClause = FromClause & "        group by SIDOrganizzazione, SIDContratto, cast(DataApertura as date)"
                            FromClause = FromClause & "      union"
                            FromClause = FromClause & "      select SIDOrganizzazione, SIDContratto, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, count(*) as ChiamateChiuse, 0 as ChiamateSospese"
                            FromClause = FromClause & "        from StoricoChiamate"
                            FromClause = FromClause & "        where DataChiusura is not null"
                            FromClause = FromClause & "        group by SIDOrganizzazione, SIDContratto, cast(DataChiusura as date)"
                            FromClause = FromClause & "      union"
                            FromClause = FromClause & "        select SIDOrganizzazione, SIDContratto, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, 0 as ChiamateChiuse, count(*) as ChiamateSospese"
                            FromClause = FromClause & "        from StoricoChiamate"
                            FromClause = FromClause & "        where DataSospensione is not null and DataChiusura is not null"
                            FromClause = FromClause & "        group by SIDOrganizzazione, SIDContratto, cast(DataChiusura as date)) as QueryInterna"
                            FromClause = FromClause & " group by SIDOrganizzazione, SIDContratto, Data) as QueryEsterna"
                            QueryTotali = "Select sum(ChiamateAperteTotali) as ChiamateAperteTotali,"
                            QueryTotali = QueryTotali & " sum(ChiamateChiuseTotali) as ChiamateChiuseTotali"
                            QueryGrafico = "Select Data, ChiamateAperteTotali, ChiamateChiuseTotali"
                            QueryDescrizione = "Select count(*) as NumeroRecord"
                            WhereClause = " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                            ' Both organization and contract are filtered, in the chart and in the
                            ' totals alike.
                            WhereClause = WhereClause & "   and SIDContratto = '" + SIDContratto.ToString + "'"
                            WhereClause = WhereClause & AndClause
                            If DataIniziale <> DATA_DUMMY Then
                                QueryTotali = QueryTotali & FromClause
                                QueryTotali = QueryTotali & " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                                QueryTotali = QueryTotali & "   and SIDContratto = '" + SIDContratto.ToString + "'"
                                QueryTotali = QueryTotali & "  and Data < { d '" + AnnoDataIniziale & "-" & MeseDataIniziale & "-" & GiornoDataIniziale + "' }"
                            Else
                                QueryTotali = "select 0 as ChiamateAperteTotali, 0 as ChiamateChiuseTotali"
                            End If
                            QueryDescrizione = QueryDescrizione & FromClause & WhereClause
                            QueryGrafico = QueryGrafico & FromClause & WhereClause
                            Descrizione = My.Resources.Backlog_per + " " + DescrizioneContratto
                            ' The full text names the contract and, in parentheses, its
                            ' organization, using the Organizzazione resource lower-cased.
                            DescrizioneCompleta = My.Resources.Backlog_per + " " + DescrizioneContratto + " (" + My.Resources.Organizzazione.ToLower + " " + DescrizioneOrganizzazione + ")."
                        Case LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GruppoSupporto, LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GraficoBackLog
                            SIDOrganizzazione = CType(TreeNodeInst.Tag.SIDOrganizzazione, System.Guid)
                            SIDGruppoSupporto = CType(TreeNodeInst.Tag.SIDGruppoSupporto, System.Guid)
                            DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
                            DescrizioneGruppoSupporto = ModuliComuni_internal.LeggiDescrizioneGruppoSupporto250(NomeServer, NomeDataBase, SIDOrganizzazione, SIDGruppoSupporto)
                            ' Same derived table keyed by support group, so each row is one group
                            ' on one day.
                            FromClause = " from (select SIDOrganizzazione, SIDGruppoSupporto, Data, sum(ChiamateAperte) as ChiamateAperteTotali, sum(ChiamateChiuse) as ChiamateChiuseTotali, sum(ChiamateSospese) as ChiamateSospeseTotali"
                            FromClause = FromClause & " from (select SIDOrganizzazione, SIDGruppoSupporto, cast(DataApertura as date) as Data, count(*) as ChiamateAperte, 0 as ChiamateChiuse, 0 as ChiamateSospese"
                            FromClause = FromClause & "        from StoricoChiamate"
                            FromClause = FromClause & "        group by SIDOrganizzazione, SIDGruppoSupporto, cast(DataApertura as date)"
                            FromClause = FromClause & "      union"
                            FromClause = FromClause & "      select SIDOrganizzazione, SIDGruppoSupporto, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, count(*) as ChiamateChiuse, 0 as ChiamateSospese"
                            FromClause = FromClause & "        from StoricoChiamate"
                            FromClause = FromClause & "        where DataChiusura is not null"
                            FromClause = FromClause & "        group by SIDOrganizzazione, SIDGruppoSupporto, cast(DataChiusura as date)"
                            FromClause = FromClause & "      union"
                            FromClause = FromClause & "        select SIDOrganizzazione, SIDGruppoSupporto, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, 0 as ChiamateChiuse, count(*) as ChiamateSospese"
                            FromClause = FromClause & "        from StoricoChiamate"
                            FromClause = FromClause & "        where DataSospensione is not null and DataChiusura is not null"
                            FromClause = FromClause & "        group by SIDOrganizzazione, SIDGruppoSupporto, cast(DataChiusura as date)) as QueryInterna"
                            FromClause = FromClause & " group by SIDOrganizzazione, SIDGruppoSupporto, Data) as QueryEsterna"
                            QueryTotali = "Select sum(ChiamateAperteTotali) as ChiamateAperteTotali,"
                            QueryTotali = QueryTotali & " sum(ChiamateChiuseTotali) as ChiamateChiuseTotali"
                            QueryGrafico = "Select Data, ChiamateAperteTotali, ChiamateChiuseTotali"
                            QueryDescrizione = "select count(*) as NumeroRecord"
                            ' WhereClause is still Nothing at this point, so prefixing it adds
                            ' nothing. The result has the same form as in the earlier Cases.
                            WhereClause = WhereClause + " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                            WhereClause = WhereClause + "   and SIDGruppoSupporto = '" + SIDGruppoSupporto.ToString + "'"
                            WhereClause = WhereClause & AndClause
                            ' The totals repeat the organization and group filters, so the
                            ' before-start sums cover exactly the scope the chart covers.
                            If DataIniziale <> DATA_DUMMY Then
                                QueryTotali = QueryTotali & FromClause
                                QueryTotali = QueryTotali & " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                                QueryTotali = QueryTotali & "   and SIDGruppoSupporto = '" + SIDGruppoSupporto.ToString + "'"
                                QueryTotali = QueryTotali & "  and Data < { d '" + AnnoDataIniziale & "-" & MeseDataIniziale & "-" & GiornoDataIniziale + "' }"
                            Else
                                QueryTotali = "select 0 as ChiamateAperteTotali, 0 as ChiamateChiuseTotali"
                            End If
                            QueryDescrizione = QueryDescrizione & FromClause & WhereClause
                            QueryGrafico = QueryGrafico & FromClause & WhereClause
                            Descrizione = My.Resources.Backlog_per + " " + DescrizioneGruppoSupporto
                            DescrizioneCompleta = My.Resources.Backlog_per + " " + DescrizioneGruppoSupporto + " (" + My.Resources.Organizzazione.ToLower + " " + DescrizioneOrganizzazione + ")."
                        ' Both node types here read the organization, the group and the operator
                        ' from the tag. The operator is matched through GruppiSupportoOperatori
                        ' rather than directly on StoricoChiamate.
                        Case LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Operatore, LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GraficoBacklogOperatore
                            SIDOrganizzazione = CType(TreeNodeInst.Tag.SIDOrganizzazione, System.Guid)
                            SIDGruppoSupporto = CType(TreeNodeInst.Tag.SIDGruppoSupporto, System.Guid)
                            SIDOperatore = CType(TreeNodeInst.Tag.SIDOperatore, System.Guid)
                            DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
                            DescrizioneGruppoSupporto = ModuliComuni_internal.LeggiDescrizioneGruppoSupporto250(NomeServer, NomeDataBase, SIDOrganizzazione, SIDGruppoSupporto)
                            DescrizioneOperatore = ModuliComuni_internal.LeggiDescrizioneOperatore250(NomeServer, NomeDataBase, SIDOrganizzazione, SIDGruppoSupporto, SIDOperatore)
                            ' Calls are grouped by SIDOperatoreAssegnato, renamed SIDOperatoreNT.
                            ' The join to GruppiSupportoOperatori on organization, support group
                            ' and SIDOperatoreNT then lets the filter use SIDOperatore.
                            FromClause = " from (select SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT, Data, sum(ChiamateAperte) as ChiamateAperteTotali, sum(ChiamateChiuse) as ChiamateChiuseTotali, sum(ChiamateSospese) as ChiamateSospeseTotali"
                            FromClause = FromClause & " from (select SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato as SIDOperatoreNT, cast(DataApertura as date) as Data, count(*) as ChiamateAperte, 0 as ChiamateChiuse, 0 as ChiamateSospese"
                            FromClause = FromClause & "        from StoricoChiamate"
                            FromClause = FromClause & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataApertura as date)"
                            FromClause = FromClause & "      union"
                            FromClause = FromClause & "      select SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato as SIDOperatoreNT, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, count(*) as ChiamateChiuse, 0 as ChiamateSospese"
                            FromClause = FromClause & "        from StoricoChiamate"
                            FromClause = FromClause & "        where DataChiusura is not null"
                            FromClause = FromClause & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)"
                            FromClause = FromClause & "      union"
                            FromClause = FromClause & "        select SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato as SIDOperatoreNT, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, 0 as ChiamateChiuse, count(*) as ChiamateSospese"
                            FromClause = FromClause & "        from StoricoChiamate"
                            FromClause = FromClause & "        where DataSospensione is not null and DataChiusura is not null"
                            FromClause = FromClause & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)) as QueryInterna"
                            ' Grouping keeps SIDGruppoSupporto, so each QueryEsterna row is one
                            ' assignee in one group on one day.
                            FromClause = FromClause & " group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT, Data) as QueryEsterna"
                            ' An inner join drops every day row whose assignee has no
                            ' GruppiSupportoOperatori entry for that organization and group.
                            FromClause = FromClause & " inner join GruppiSupportoOperatori"
                            FromClause = FromClause & "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                            FromClause = FromClause & "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT"
                            FromClause = FromClause & "   and QueryEsterna.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto)"
                            QueryTotali = "Select sum(ChiamateAperteTotali) as ChiamateAperteTotali,"
                            QueryTotali = QueryTotali & " sum(ChiamateChiuseTotali) as ChiamateChiuseTotali"
                            QueryGrafico = "Select Data, ChiamateAperteTotali, ChiamateChiuseTotali"
                            QueryDescrizione = "select count(*) as NumeroRecord"
                            ' Columns are qualified with QueryEsterna because
                            ' GruppiSupportoOperatori also has SIDOrganizzazione and
                            ' SIDGruppoSupporto. An unqualified name would be ambiguous to the
                            ' server.
                            WhereClause = WhereClause + " where QueryEsterna.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                            WhereClause = WhereClause + "   and QueryEsterna.SIDGruppoSupporto = '" + SIDGruppoSupporto.ToString + "'"
                            WhereClause = WhereClause + "   and GruppiSupportoOperatori.SIDOperatore = '" + SIDOperatore.ToString + "'"
                            WhereClause = WhereClause & AndClause
                            ' The totals use the same join and the same three conditions, so the
                            ' before-start sums are scoped exactly like the chart rows.
                            If DataIniziale <> DATA_DUMMY Then
                                QueryTotali = QueryTotali & FromClause
                                QueryTotali = QueryTotali & " where QueryEsterna.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                                QueryTotali = QueryTotali & "   and QueryEsterna.SIDGruppoSupporto = '" + SIDGruppoSupporto.ToString + "'"
                                QueryTotali = QueryTotali & "   and GruppiSupportoOperatori.SIDOperatore = '" + SIDOperatore.ToString + "'"
                                QueryTotali = QueryTotali & "   and Data < { d '" + AnnoDataIniziale & "-" & MeseDataIniziale & "-" & GiornoDataIniziale + "' }"
                            Else
                                QueryTotali = "select 0 as ChiamateAperteTotali, 0 as ChiamateChiuseTotali"
                            End If
                            QueryDescrizione = QueryDescrizione & FromClause & WhereClause
                            QueryGrafico = QueryGrafico & FromClause & WhereClause
                            Descrizione = My.Resources.Backlog_per + " " + DescrizioneOperatore
                            ' Here the full text is group/operator and carries no organization
                            ' part, unlike the other Cases.
                            DescrizioneCompleta = My.Resources.Backlog_per + " " + DescrizioneGruppoSupporto + "/" + DescrizioneOperatore + "."
                        ' This case is the same as Operatore, except that neither its filter nor
                        ' its join uses SIDGruppoSupporto; the join takes each operator of the
                        ' organization once. It covers the operator across every support group in
                        ' the organization.
                        Case LanleRix.StoredProcedures.TipoNodoAlberoStruttura.OperatoreOrganizzazione
                            ' SIDGruppoSupporto is still read from the tag because both
                            ' description lookups below take it, even though the SQL for this Case
                            ' does not filter on it.
                            SIDOrganizzazione = CType(TreeNodeInst.Tag.SIDOrganizzazione, System.Guid)
                            SIDGruppoSupporto = CType(TreeNodeInst.Tag.SIDGruppoSupporto, System.Guid)
                            SIDOperatore = CType(TreeNodeInst.Tag.SIDOperatore, System.Guid)
                            DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
                            DescrizioneGruppoSupporto = ModuliComuni_internal.LeggiDescrizioneGruppoSupporto250(NomeServer, NomeDataBase, SIDOrganizzazione, SIDGruppoSupporto)
                            DescrizioneOperatore = ModuliComuni_internal.LeggiDescrizioneOperatore250(NomeServer, NomeDataBase, SIDOrganizzazione, SIDGruppoSupporto, SIDOperatore)
                            FromClause = " from (select SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT, Data, sum(ChiamateAperte) as ChiamateAperteTotali, sum(ChiamateChiuse) as ChiamateChiuseTotali, sum(ChiamateSospese) as ChiamateSospeseTotali"
                            FromClause = FromClause & " from (select SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato as SIDOperatoreNT, cast(DataApertura as date) as Data, count(*) as ChiamateAperte, 0 as ChiamateChiuse, 0 as ChiamateSospese"
                            FromClause = FromClause & "        from StoricoChiamate"
                            FromClause = FromClause & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataApertura as date)"
                            FromClause = FromClause & "      union"
                            FromClause = FromClause & "      select SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato as SIDOperatoreNT, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, count(*) as ChiamateChiuse, 0 as ChiamateSospese"
                            FromClause = FromClause & "        from StoricoChiamate"
                            FromClause = FromClause & "        where DataChiusura is not null"
                            FromClause = FromClause & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)"
                            FromClause = FromClause & "      union"
                            FromClause = FromClause & "        select SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato as SIDOperatoreNT, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, 0 as ChiamateChiuse, count(*) as ChiamateSospese"
                            FromClause = FromClause & "        from StoricoChiamate"
                            FromClause = FromClause & "        where DataSospensione is not null and DataChiusura is not null"
                            FromClause = FromClause & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)) as QueryInterna"
                            FromClause = FromClause & " group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT, Data) as QueryEsterna"
                            ' Without distinct, an operator listed in three groups of the
                            ' organization would match each QueryEsterna row three times and
                            ' triple every count.
                            FromClause = FromClause & " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT, SIDOperatore from GruppiSupportoOperatori) as GruppiSupportoOperatori"
                            FromClause = FromClause & "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                            FromClause = FromClause & "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"
                            QueryTotali = "Select sum(ChiamateAperteTotali) as ChiamateAperteTotali,"
                            QueryTotali = QueryTotali & " sum(ChiamateChiuseTotali) as ChiamateChiuseTotali"
                            QueryGrafico = "Select Data, ChiamateAperteTotali, ChiamateChiuseTotali"
                            QueryDescrizione = "select count(*) as NumeroRecord"
                            ' With no group filter, rows from every group the operator's calls
                            ' belong to pass. They remain separate per group in QueryEsterna, so
                            ' one Data can appear once per group in the chart rows.
                            WhereClause = WhereClause + " where QueryEsterna.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                            WhereClause = WhereClause + "   and GruppiSupportoOperatori.SIDOperatore = '" + SIDOperatore.ToString + "'"
                            WhereClause = WhereClause & AndClause
                            ' The totals apply the same organization and operator conditions with
                            ' the same distinct join, so they match the chart scope.
                            If DataIniziale <> DATA_DUMMY Then
                                QueryTotali = QueryTotali & FromClause
                                QueryTotali = QueryTotali & " where QueryEsterna.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                                QueryTotali = QueryTotali & "   and GruppiSupportoOperatori.SIDOperatore = '" + SIDOperatore.ToString + "'"
                                QueryTotali = QueryTotali & "   and Data < { d '" + AnnoDataIniziale & "-" & MeseDataIniziale & "-" & GiornoDataIniziale + "' }"
                            Else
                                QueryTotali = "select 0 as ChiamateAperteTotali, 0 as ChiamateChiuseTotali"
                            End If
                            QueryDescrizione = QueryDescrizione & FromClause & WhereClause
                            QueryGrafico = QueryGrafico & FromClause & WhereClause
                            Descrizione = My.Resources.Backlog_per + " " + DescrizioneOperatore
                            ' The full text names the operator and the organization, but not the
                            ' group.
                            DescrizioneCompleta = My.Resources.Backlog_per + " " + DescrizioneOperatore + " (" + My.Resources.Organizzazione.ToLower + " " + DescrizioneOrganizzazione + ")."
                    End Select

                    ' The wording depends on which bounds were chosen: "from … to …" with a start
                    ' date, "up to …" without one. A missing end date is shown as today, but only
                    ' in the text, since no upper bound was put into the SQL.
                    If DataIniziale <> DATA_DUMMY Then
                        ' CType from Date to String formats with the current culture,
                        ' independently of FormatoDataBreve_internal, which only drives the
                        ' dialog.
                        DescrizioneCompleta = DescrizioneCompleta + " " + My.Resources.Dati_elaborati_dal + " " + CType(DataIniziale, String)
                        If DataFinale <> DATA_DUMMY Then
                            DescrizioneCompleta = DescrizioneCompleta + " " + My.Resources.al + " " + CType(DataFinale, String) + "."
                        Else
                            DescrizioneCompleta = DescrizioneCompleta + " " + My.Resources.al + " " + CType(Date.Today, String) + "."
                        End If
                    Else
                        If DataFinale <> DATA_DUMMY Then
                            DescrizioneCompleta = DescrizioneCompleta + " " + My.Resources.Dati_elaborati_fino_al + " " + CType(DataFinale, String) + "."
                        Else
                            DescrizioneCompleta = DescrizioneCompleta + " " + My.Resources.Dati_elaborati_fino_al + " " + CType(Date.Today, String) + "."
                        End If
                    End If

                    ' Nothing is executed here. The connection data, the timeout, the three
                    ' queries and both descriptions are handed to the handlers of
                    ' RichiestaQueryGraficoBacklogTicket. With no handler attached, RaiseEvent
                    ' does nothing.
                    RaiseEvent RichiestaQueryGraficoBacklogTicket(NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, QueryTotali, QueryDescrizione, QueryGrafico, Descrizione, DescrizioneCompleta)
                End If
            End If
        End If
        ' This line is reached after a No answer, after either cancel and after the event, so the
        ' dialog is disposed on each of these paths.
        frmModule.Dispose()

    End Sub

End Class

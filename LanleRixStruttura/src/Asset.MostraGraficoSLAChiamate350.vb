' Builds one SQL statement that totals tickets for a service-level chart and passes it on through
' an event. After a Yes/No warning, it collects a start date and an end date, then an SLA kind and
' a percentage from two dialogs. It then reads the keys of the node selected in Albero from that
' node's Tag. The node type picks the grouping keys and the where clause, and the SLA kind picks
' the StoricoChiamate timestamp and the dbo limit function. Each path fills Query2 (outer sums),
' Query3 (nested unions plus filter) and Query1 (date bounds), then raises
' RichiestaQueryGraficoSLATicket with the statement, a title and a description. Both dialogs are
' disposed at the end.
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl


#Region "Funzioni private - Grafico SLA"

    ''' <summary>
    ''' Albero must have a selected node whose Tag exposes TipoNodo, NomeServer, NomeDataBase and
    ''' VersioneDataBase, plus the keys that the matching branch reads. The method returns nothing.
    ''' Its only output is the event, which is raised at most once per call and only when the user
    ''' confirms and both dialogs and the SLA choice succeed.
    ''' </summary>
    Private Sub MostraGraficoSLAChiamate350()
        ' The same instance is shown twice, first for the start date and then for the end date,
        ' and it is disposed only at the bottom of the method.
        Dim frmInserimentoDateInizioFine As New FormInserimentoData
        ' Shown once, after both dates are known. Its return value becomes TipoOggettoSLA, which
        ' decides which of the three column families the query uses.
        Dim frmSceltaTempiPerGrafico As New FormSceltaFraTempiPerGraficoSLA
        ' The local shares its name with its enum type. In the Case lines,
        ' TipoOggettoSLA.RESPONSE and the other values still name enum members.
        Dim TipoOggettoSLA As TipoOggettoSLA
        ' DataIniziale and DataFinale hold DATA_DUMMY when no bound applies. Every filter block
        ' and the range text below test against that value instead of using a nullable date.
        Dim DataIniziale As Date
        Dim DataFinale As Date
        ' These are scratch pieces reused by every date-bound block. Each block overwrites the
        ' parts it reads before concatenating them, so a value left over from an earlier block
        ' never reaches the query.
        Dim StringaAnno As String = ""
        Dim StringaMese As String = ""
        Dim StringaGiorno As String = ""
        Dim StringaOra As String = ""
        Dim StringaMinuti As String = ""
        Dim StringaSecondi As String = ""
        ' Query1 collects only the date conditions, and each one starts with " and", so it can
        ' only follow a where clause. It starts empty, and because a single node branch and a
        ' single SLA case run, it never holds more than one lower and one upper condition.
        Dim Query1 As String = ""
        ' Query2 first receives the outer select of four sums. At the end of each node branch it
        ' receives the rest of the statement, and that text is what the event carries.
        Dim Query2 As String = ""
        ' Query3 holds the from clause with the nested derived tables QueryInterna and
        ' QueryEsterna, then the where clause built from the node keys, then Query1.
        Dim Query3 As String = ""
        Dim NodoSelezionato As New TreeNode
        ' Assigning Nothing to an enum gives its zero value, which stays in place until the Tag is
        ' read below.
        Dim TipoNodo As TipoNodoAlberoStruttura = Nothing
        Dim NomeServer As String = ""
        Dim NomeDataBase As String = ""
        ' VersioneDataBase is only forwarded to the SLA dialog. The query text built here does not
        ' depend on it.
        Dim VersioneDataBase As System.Version
        Dim DescrizioneOggetto As String = ""
        ' TitoloGrafico stays empty unless a node branch below fills it. A node type missing from
        ' the Select Case reaches the event with an empty title and an empty Query2.
        Dim TitoloGrafico As String = ""
        Dim DescrizioneIntervalloRicerca As String = ""
        ' PercentualeSLA starts at 0 and is handed to the SLA dialog. This method never changes it
        ' afterwards; it only forwards it to the event.
        Dim PercentualeSLA As Single = 0

        ' If no node is selected, SelectedNode is Nothing and reading Tag on the next line raises
        ' a NullReferenceException before any prompt appears.
        NodoSelezionato = Me.Albero.SelectedNode
        ' Tag members are resolved at run time through late binding, so any Tag object with
        ' members of these names works. A missing member raises a MissingMemberException when that
        ' line runs.
        TipoNodo = NodoSelezionato.Tag.TipoNodo
        ' Server and database names come from the node, so the description lookups and the event
        ' both point at the database that the node belongs to.
        NomeServer = NodoSelezionato.Tag.NomeServer
        NomeDataBase = NodoSelezionato.Tag.NomeDataBase
        VersioneDataBase = NodoSelezionato.Tag.VersioneDataBase

        ' The two resource texts are joined with ". " to form one prompt. Answering No skips
        ' straight to the Dispose calls, so no dialog and no event follow.
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata _
                  & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) _
                  = MsgBoxResult.Yes Then
            ' The value is preset to DATA_DUMMY before the dialog opens. If it still equals
            ' DATA_DUMMY afterwards, no lower bound is written into the query and the range text
            ' starts with "Dati_fino_a".
            DataIniziale = DATA_DUMMY
            ' Any result other than True ends the method without an event. The custom picker uses
            ' FormatoDataOraBreve_internal, so a time can be entered, but the lower bound later
            ' keeps only the day part.
            If frmInserimentoDateInizioFine.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, _
                                                              FormatoDataOraBreve_internal, _
                                                              "", _
                                                              DataIniziale) = True Then

                ' The end date is preset the same way. Unlike the start, the time entered here is
                ' kept to the second in the upper bound.
                DataFinale = DATA_DUMMY
                ' Cancelling this second prompt also discards the start date already chosen,
                ' because every later step sits inside this If.
                If frmInserimentoDateInizioFine.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, _
                                                                  FormatoDataOraBreve_internal, _
                                                                  "", _
                                                                  DataFinale) = True Then

                    ' The dialog receives the database version and the percentage. Its return
                    ' value selects the timestamp column and the dbo limit function for every
                    ' branch below.
                    TipoOggettoSLA = frmSceltaTempiPerGrafico.ShowDialogConDati(VersioneDataBase, PercentualeSLA)
                    ' Zero ends the method with no query. A nonzero value other than RESPONSE,
                    ' START_PROCESSING or the DataChiusura case matches no inner Case. The node
                    ' branch would then still append its where clause, so Query2 would start with
                    ' " where".
                    If TipoOggettoSLA <> 0 Then
                        ' Each node type reads a different set of keys from the Tag and groups by
                        ' exactly those keys. Two node types share each Case where two are listed,
                        ' so they produce identical statements.
                        Select Case TipoNodo
                            ' Organisation level, the coarsest grouping: rows are grouped only by
                            ' SIDOrganizzazione and the calendar day.
                            Case TipoNodoAlberoStruttura.Organizzazione, TipoNodoAlberoStruttura.GrafSupportoSLA
                                Dim SIDOrganizzazione As Guid
                                Dim DescrizioneOrganizzazione As String

                                ' The Tag value must convert to Guid. Its ToString text is later
                                ' written into the SQL between quotes.
                                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                                ' This reads the organisation's display text from the same server
                                ' and database. It feeds only the title and the description, never
                                ' the query.
                                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                                ' The title has the form: the "Livello_del_servizio_per" text, a
                                ' space, the lowercased "Organizzazione" resource, a space, the
                                ' organisation description.
                                TitoloGrafico = My.Resources.Livello_del_servizio_per & " " & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione

                                ' RESPONSE uses DataPrimaAssegnazione with
                                ' dbo.FNDateResponseLimit, and START_PROCESSING uses
                                ' DataPrimaLavorazione with dbo.FNDateStartProcessingLimit. The
                                ' third case uses DataChiusura and its own limit function. Column
                                ' aliases follow the same split: Assegnate, Lavorate or Chiuse.
                                Select Case TipoOggettoSLA
                                    Case TipoOggettoSLA.RESPONSE
                                        ' The outer select adds the per-day rows of QueryEsterna
                                        ' into a single row of four totals. If no day passes the
                                        ' where clause, SUM over no rows gives one row of NULLs,
                                        ' not zeros.
                                        Query2 = "Select sum(ChiamateAssegnateTotali) as ChiamateAssegnateTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateNonSospeseInTempoTotali) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateNonSospeseFuoriTempoTotali) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateSospeseTotali) as ChiamateAssegnateSospeseTotali"

                                        ' QueryEsterna has one row per organisation and day,
                                        ' summing the QueryInterna rows that share that key. Each
                                        ' branch row carries its count in exactly one column and
                                        ' zeros elsewhere, so the middle sums just place the four
                                        ' counts side by side.
                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        DataPrimaAssegnazione,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnate) as ChiamateAssegnateTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateNonSospeseInTempo) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateNonSospeseFuoriTempo) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateSospese) as ChiamateAssegnateSospeseTotali"
                                        ' The first branch counts every row with a
                                        ' first-assignment timestamp, suspended or not, per
                                        ' organisation and calendar day. It feeds the total
                                        ' column.
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        ' The cast drops the time, so all timestamps on one day
                                        ' fall into one group. Because the alias reuses the column
                                        ' name, the outer levels and Query1 see a date rather than
                                        ' a timestamp.
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        ' Rows without this timestamp are excluded from all four
                                        ' branches, so they count in no column of this chart.
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        ' The group by repeats the cast expression instead of the
                                        ' alias, because an alias defined in a select cannot be
                                        ' referenced by the group by of the same select.
                                        Query3 = Query3 & "        group by SIDOrganizzazione, cast(DataPrimaAssegnazione as date)"

                                        ' UNION removes duplicate rows, but no two branch rows can
                                        ' be equal, because each branch puts a count of at least
                                        ' one in a different column. Worked case, one
                                        ' organisation-day with five assigned rows: two
                                        ' unsuspended with the limit at or after the time, one
                                        ' unsuspended with the limit before, one suspended with
                                        ' the limit before, one suspended with the limit at or
                                        ' after. The branches give (5,0,0,0), (0,2,0,0), (0,0,1,0)
                                        ' and (0,0,0,1), and QueryEsterna holds (5,2,1,1).
                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        ' The second branch keeps only rows whose DataSospensione
                                        ' is null. A suspended row goes to the fourth branch, or
                                        ' to no branch at all when its limit is at or after the
                                        ' timestamp; that is the fifth row of the worked case.
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        ' The function result, computed from each row's own keys
                                        ' and DataApertura, is compared with the full timestamp
                                        ' rather than the day. So a row assigned later in the day
                                        ' than its limit counts as late even when both fall on the
                                        ' same date. If the function returns NULL, both >= and <
                                        ' are unknown, and the row appears only in the total.
                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, cast(DataPrimaAssegnazione as date)"

                                        ' The third branch is the second with the comparison
                                        ' reversed: unsuspended rows whose limit lies strictly
                                        ' before the timestamp. A limit exactly equal to the
                                        ' timestamp falls in the second branch.
                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        ' The fourth branch counts suspended rows only when their
                                        ' limit is before the timestamp. Suspended rows within the
                                        ' limit have no column of their own and show up only in
                                        ' the total.
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaAssegnazione"

                                        ' This closes QueryInterna. The group by on the next line
                                        ' then works on the already-cast date column, so it needs
                                        ' no cast of its own.
                                        Query3 = Query3 & "        group by SIDOrganizzazione, cast(DataPrimaAssegnazione as date)) as QueryInterna"
                                        ' QueryEsterna keeps SIDOrganizzazione visible, so the
                                        ' where clause appended after this Select Case can test
                                        ' it. The filter and the date bounds apply only after the
                                        ' whole of StoricoChiamate has been grouped.
                                        Query3 = Query3 & " group by SIDOrganizzazione, DataPrimaAssegnazione) as QueryEsterna"

                                        ' Skipped when the start is DATA_DUMMY, which leaves the
                                        ' range open at the bottom.
                                        If DataIniziale <> DATA_DUMMY Then
                                            ' Strings.Right on a zero-padded string gives fixed
                                            ' widths. A year of 987 becomes "0000987" and then
                                            ' "0987"; a month of 3 becomes "003" and then "03".
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            ' QueryEsterna exposes the day produced by the cast,
                                            ' and a date compared with this timestamp literal
                                            ' counts as midnight of that day. So the start bound
                                            ' uses midnight of its day: a start of day D at 08:30
                                            ' still keeps all of day D.
                                            Query1 = Query1 & " and DataPrimaAssegnazione >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        ' Skipped when the end is DATA_DUMMY, so no upper bound is
                                        ' added.
                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            ' Hour is the 24-hour value, so a time of 17:45:09
                                            ' gives "17", "45" and "09".
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            ' The upper bound keeps the time, but the compared
                                            ' column is a date, so day D counts as midnight of D.
                                            ' Midnight of D is at or before any time on D, so the
                                            ' whole end day is always kept. An end of D at
                                            ' 00:00:00 still includes every call on D, and an end
                                            ' of D at 17:45 includes a call at 23:00 on D.
                                            Query1 = Query1 & " and DataPrimaAssegnazione <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If

                                        ' The description has the form: the assignment text, ". ",
                                        ' the "Organizzazione" resource, a space, the organisation
                                        ' description. The range text is added near the end of the
                                        ' method.
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket _
                                                           & ". " & My.Resources.Organizzazione _
                                                           & " " & DescrizioneOrganizzazione
                                    ' This case has the same four-branch structure as RESPONSE,
                                    ' with DataPrimaLavorazione as both the tested and the grouped
                                    ' column. Every alias switches from Assegnate to Lavorate, so
                                    ' Query2 and Query3 must change together or the outer sums
                                    ' name columns that QueryEsterna does not have.
                                    Case TipoOggettoSLA.START_PROCESSING
                                        Query2 = "Select sum(ChiamateLavorateTotali) as ChiamateLavorateTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateNonSospeseInTempoTotali) as ChiamateLavorateNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateNonSospeseFuoriTempoTotali) as ChiamateLavorateNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateSospeseTotali) as ChiamateLavorateSospeseTotali"

                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        DataPrimaLavorazione,"
                                        Query3 = Query3 & "        sum(ChiamateLavorate) as ChiamateLavorateTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateNonSospeseInTempo) as ChiamateLavorateNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateNonSospeseFuoriTempo) as ChiamateLavorateNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateSospese) as ChiamateLavorateSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        ' Only rows with a first-processing timestamp take part. A
                                        ' row that was assigned but never processed counts in the
                                        ' RESPONSE chart and not here.
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "        group by SIDOrganizzazione, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        ' The argument list is the same nine columns in the same
                                        ' order as the response function; only the function and
                                        ' the compared timestamp differ.
                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, cast(DataPrimaLavorazione as date)) as QueryInterna"
                                        Query3 = Query3 & " group by SIDOrganizzazione, DataPrimaLavorazione) as QueryEsterna"

                                        ' The bounds now test DataPrimaLavorazione, the date
                                        ' column that QueryEsterna exposes in this case. Naming
                                        ' the assignment column here would refer to a column
                                        ' absent from QueryEsterna.
                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataPrimaLavorazione >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        ' The upper bound follows the same whole-day rule as in
                                        ' the response case, here applied to the processing date.
                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataPrimaLavorazione <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If

                                        ' The description uses the processing text before the
                                        ' organisation resource and description.
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_la_lavorazione_dei_ticket _
                                                           & ". " & My.Resources.Organizzazione _
                                                           & " " & DescrizioneOrganizzazione
                                    ' Closing counts: DataChiusura is the timestamp and its limit
                                    ' function is called with the same nine columns. Rows that
                                    ' have no closing timestamp fall outside every branch.
                                    Case TipoOggettoSLA.FIX
                                        Query2 = "Select sum(ChiamateChiuseTotali) as ChiamateChiuseTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseNonSospeseInTempoTotali) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseNonSospeseFuoriTempoTotali) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseSospeseTotali) as ChiamateChiuseSospeseTotali"

                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        DataChiusura,"
                                        Query3 = Query3 & "        sum(ChiamateChiuse) as ChiamateChiuseTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseNonSospeseInTempo) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseNonSospeseFuoriTempo) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseSospese) as ChiamateChiuseSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        ' Closed rows are grouped by their closing day, so a
                                        ' ticket assigned on one day and closed on another counts
                                        ' only on the closing day.
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "        group by SIDOrganizzazione, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        ' A closing time equal to the limit counts in this in-time
                                        ' column, matching the >= used by the other two kinds.
                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, cast(DataChiusura as date)) as QueryInterna"
                                        Query3 = Query3 & " group by SIDOrganizzazione, DataChiusura) as QueryEsterna"

                                        ' The bounds apply to the closing day, so the range
                                        ' selects tickets by when they were closed, not by when
                                        ' they were opened.
                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataChiusura >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataChiusura <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If

                                        ' The description uses the closing text before the
                                        ' organisation resource and description.
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket _
                                                           & ". " & My.Resources.Organizzazione _
                                                           & " " & DescrizioneOrganizzazione
                                End Select

                                ' Every SLA case of this node type ends its from clause with
                                ' QueryEsterna, so one where clause fits all three. The Guid's
                                ' ToString text is quoted and compared with the key column.
                                Query3 = Query3 & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                ' Query1 begins with " and", so it works only here, after a where
                                ' clause; on its own it would not be valid SQL.
                                Query3 = Query3 & Query1

                                ' Query2 now holds the full statement: select sums, from clause,
                                ' where clause, date bounds.
                                Query2 = Query2 & Query3

                            ' Supplier level: the grouping adds SIDFornitoreSupporto, and the Tag
                            ' must also carry SIDFornitore.
                            Case TipoNodoAlberoStruttura.Fornitore, TipoNodoAlberoStruttura.GraficoSLATrend
                                Dim SIDOrganizzazione As Guid
                                Dim SIDFornitore As Guid
                                Dim DescrizioneOrganizzazione As String
                                Dim DescrizioneFornitore As String

                                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                                ' SIDFornitore from the Tag is matched against the
                                ' SIDFornitoreSupporto column of StoricoChiamate.
                                SIDFornitore = NodoSelezionato.Tag.SIDFornitore
                                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
                                ' The supplier lookup also needs the organisation key, so that key
                                ' must already be read.
                                DescrizioneFornitore = ModuliComuni_internal.LeggiDescrizioneFornitore(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFornitore)

                                ' The title joins the organisation and supplier descriptions with
                                ' "/", after the lowercased "Fornitore" resource.
                                TitoloGrafico = My.Resources.Livello_del_servizio_per & " " & My.Resources.Fornitore.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneFornitore

                                ' In this and the later node branches, DescrizioneOggetto is
                                ' filled before the query. The order has no effect on the query
                                ' strings.
                                Select Case TipoOggettoSLA
                                    Case TipoOggettoSLA.RESPONSE
                                        ' The description carries the same organisation/supplier
                                        ' pair as the title.
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket _
                                                           & ". " & My.Resources.Fornitore _
                                                           & " " & DescrizioneOrganizzazione & "/" & DescrizioneFornitore
                                        Query2 = "Select sum(ChiamateAssegnateTotali) as ChiamateAssegnateTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateNonSospeseInTempoTotali) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateNonSospeseFuoriTempoTotali) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateSospeseTotali) as ChiamateAssegnateSospeseTotali"

                                        ' The shape matches the organisation query, with
                                        ' SIDFornitoreSupporto carried through both derived tables
                                        ' so that the outer where clause can test it.
                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDFornitoreSupporto,"
                                        Query3 = Query3 & "        DataPrimaAssegnazione,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnate) as ChiamateAssegnateTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateNonSospeseInTempo) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateNonSospeseFuoriTempo) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateSospese) as ChiamateAssegnateSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        ' All four branches group on the same three keys plus the
                                        ' day, which lets the middle level line up the four counts
                                        ' for one supplier and day.
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataPrimaAssegnazione as date)) as QueryInterna"
                                        ' QueryEsterna now has one row per organisation, supplier
                                        ' and day.
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDFornitoreSupporto, DataPrimaAssegnazione) as QueryEsterna"

                                        ' The date bounds work exactly as in the organisation
                                        ' branch, on the cast assignment date.
                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataPrimaAssegnazione >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataPrimaAssegnazione <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If
                                    ' Processing counts per supplier: this is the supplier-level
                                    ' assignment query with the Lavorate columns and
                                    ' DataPrimaLavorazione throughout.
                                    Case TipoOggettoSLA.START_PROCESSING
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_la_lavorazione_dei_ticket _
                                                           & ". " & My.Resources.Fornitore _
                                                           & " " & DescrizioneOrganizzazione & "/" & DescrizioneFornitore
                                        Query2 = "Select sum(ChiamateLavorateTotali) as ChiamateLavorateTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateNonSospeseInTempoTotali) as ChiamateLavorateNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateNonSospeseFuoriTempoTotali) as ChiamateLavorateNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateSospeseTotali) as ChiamateLavorateSospeseTotali"

                                        ' SIDFornitoreSupporto again travels through both derived
                                        ' tables, next to the processing date.
                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDFornitoreSupporto,"
                                        Query3 = Query3 & "        DataPrimaLavorazione,"
                                        Query3 = Query3 & "        sum(ChiamateLavorate) as ChiamateLavorateTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateNonSospeseInTempo) as ChiamateLavorateNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateNonSospeseFuoriTempo) as ChiamateLavorateNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateSospese) as ChiamateLavorateSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataPrimaLavorazione as date)) as QueryInterna"
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDFornitoreSupporto, DataPrimaLavorazione) as QueryEsterna"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataPrimaLavorazione >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataPrimaLavorazione <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If
                                    ' Closing counts per supplier, grouped by closing day.
                                    Case TipoOggettoSLA.FIX
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket _
                                                           & ". " & My.Resources.Fornitore _
                                                           & " " & DescrizioneOrganizzazione & "/" & DescrizioneFornitore

                                        Query2 = "Select sum(ChiamateChiuseTotali) as ChiamateChiuseTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseNonSospeseInTempoTotali) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseNonSospeseFuoriTempoTotali) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseSospeseTotali) as ChiamateChiuseSospeseTotali"

                                        ' Each level lists SIDFornitoreSupporto next to
                                        ' DataChiusura, keeping one row per supplier and closing
                                        ' day.
                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDFornitoreSupporto,"
                                        Query3 = Query3 & "        DataChiusura,"
                                        Query3 = Query3 & "        sum(ChiamateChiuse) as ChiamateChiuseTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseNonSospeseInTempo) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseNonSospeseFuoriTempo) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseSospese) as ChiamateChiuseSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataChiusura as date)) as QueryInterna"
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDFornitoreSupporto, DataChiusura) as QueryEsterna"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataChiusura >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataChiusura <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If

                                End Select

                                ' Both keys are tested on QueryEsterna's columns. A supplier key
                                ' that also exists under another organisation is still excluded by
                                ' the organisation condition.
                                Query3 = Query3 & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                Query3 = Query3 & "   and SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                                ' The date bounds follow both key conditions because they begin
                                ' with " and".
                                Query3 = Query3 & Query1

                                ' As in every branch, the select of sums is prefixed to the from
                                ' and where text only here.
                                Query2 = Query2 & Query3

                            ' Contract level: three keys, organisation, supplier and contract,
                            ' each carried through both derived tables.
                            Case TipoNodoAlberoStruttura.Contratto, TipoNodoAlberoStruttura.SLA
                                Dim SIDOrganizzazione As Guid
                                Dim SIDFornitore As Guid
                                Dim SIDContratto As Guid
                                Dim DescrizioneOrganizzazione As String
                                Dim DescrizioneFornitore As String
                                Dim DescrizioneContratto As String

                                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                                SIDFornitore = NodoSelezionato.Tag.SIDFornitore
                                SIDContratto = NodoSelezionato.Tag.SIDContratto
                                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
                                DescrizioneFornitore = ModuliComuni_internal.LeggiDescrizioneFornitore(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFornitore)
                                ' LeggiDescrizioneContratto350 takes the organisation, supplier
                                ' and contract keys in that order.
                                DescrizioneContratto = ModuliComuni_internal.LeggiDescrizioneContratto350(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFornitore, SIDContratto)

                                ' The title joins three descriptions with "/" after the lowercased
                                ' "Contratto" resource.
                                TitoloGrafico = My.Resources.Livello_del_servizio_per & " " & My.Resources.Contratto.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneFornitore & "/" & DescrizioneContratto

                                Select Case TipoOggettoSLA
                                    Case TipoOggettoSLA.RESPONSE
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket _
                                                           & ". " & My.Resources.Contratto _
                                                           & " " & DescrizioneOrganizzazione & "/" & DescrizioneFornitore & "/" & DescrizioneContratto
                                        Query2 = "Select sum(ChiamateAssegnateTotali) as ChiamateAssegnateTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateNonSospeseInTempoTotali) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateNonSospeseFuoriTempoTotali) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateSospeseTotali) as ChiamateAssegnateSospeseTotali"

                                        ' SIDContratto sits beside the supplier key at every
                                        ' level, so a contract is grouped within its supplier.
                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDFornitoreSupporto,"
                                        Query3 = Query3 & "        SIDContratto,"
                                        Query3 = Query3 & "        DataPrimaAssegnazione,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnate) as ChiamateAssegnateTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateNonSospeseInTempo) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateNonSospeseFuoriTempo) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateSospese) as ChiamateAssegnateSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          SIDContratto,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        ' Each branch groups on four columns: the three keys and
                                        ' the cast day.
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          SIDContratto,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          SIDContratto,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          SIDContratto,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataPrimaAssegnazione as date)) as QueryInterna"
                                        ' QueryEsterna now has one row per organisation, supplier,
                                        ' contract and day.
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, DataPrimaAssegnazione) as QueryEsterna"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataPrimaAssegnazione >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataPrimaAssegnazione <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If
                                    Case TipoOggettoSLA.START_PROCESSING
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_la_lavorazione_dei_ticket _
                                                           & ". " & My.Resources.Contratto _
                                                           & " " & DescrizioneOrganizzazione & "/" & DescrizioneFornitore & "/" & DescrizioneContratto
                                        Query2 = "Select sum(ChiamateLavorateTotali) as ChiamateLavorateTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateNonSospeseInTempoTotali) as ChiamateLavorateNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateNonSospeseFuoriTempoTotali) as ChiamateLavorateNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateSospeseTotali) as ChiamateLavorateSospeseTotali"

                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDFornitoreSupporto,"
                                        Query3 = Query3 & "        SIDContratto,"
                                        Query3 = Query3 & "        DataPrimaLavorazione,"
                                        Query3 = Query3 & "        sum(ChiamateLavorate) as ChiamateLavorateTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateNonSospeseInTempo) as ChiamateLavorateNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateNonSospeseFuoriTempo) as ChiamateLavorateNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateSospese) as ChiamateLavorateSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          SIDContratto,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          SIDContratto,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          SIDContratto,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          SIDContratto,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataPrimaLavorazione as date)) as QueryInterna"
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, DataPrimaLavorazione) as QueryEsterna"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataPrimaLavorazione >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataPrimaLavorazione <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If
                                    Case TipoOggettoSLA.FIX
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket _
                                                           & ". " & My.Resources.Contratto _
                                                           & " " & DescrizioneOrganizzazione & "/" & DescrizioneFornitore & "/" & DescrizioneContratto

                                        Query2 = "Select sum(ChiamateChiuseTotali) as ChiamateChiuseTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseNonSospeseInTempoTotali) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseNonSospeseFuoriTempoTotali) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseSospeseTotali) as ChiamateChiuseSospeseTotali"

                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDFornitoreSupporto,"
                                        Query3 = Query3 & "        SIDContratto,"
                                        Query3 = Query3 & "        DataChiusura,"
                                        Query3 = Query3 & "        sum(ChiamateChiuse) as ChiamateChiuseTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseNonSospeseInTempo) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseNonSospeseFuoriTempo) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseSospese) as ChiamateChiuseSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          SIDContratto,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          SIDContratto,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          SIDContratto,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDFornitoreSupporto,"
                                        Query3 = Query3 & "          SIDContratto,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataChiusura as date)) as QueryInterna"
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, DataChiusura) as QueryEsterna"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataChiusura >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataChiusura <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If

                                End Select

                                ' The organisation and supplier conditions are repeated here
                                ' because QueryEsterna still holds rows for every organisation,
                                ' supplier and contract.
                                Query3 = Query3 & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                Query3 = Query3 & "   and SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                                ' The contract key is quoted like the other Guid keys.
                                Query3 = Query3 & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                                Query3 = Query3 & Query1

                                Query2 = Query2 & Query3

                            ' First-level group type: rows are grouped by SIDTipoGruppoSupporto1
                            ' instead of supplier or contract. The limit functions still receive
                            ' the supplier and contract columns of each row.
                            Case TipoNodoAlberoStruttura.TipoDiGruppoSupportoDiPrimoLivello
                                Dim SIDOrganizzazione As Guid
                                Dim SIDTipoGruppoSupportoDiPrimoLivello As Guid
                                Dim DescrizioneOrganizzazione As String
                                Dim DescrizioneTipoGruppoSupportoDiPrimoLivello As String

                                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                                ' The Tag member is named SIDTipoGruppoSupporto1, the same name as
                                ' the column it is tested against.
                                SIDTipoGruppoSupportoDiPrimoLivello = NodoSelezionato.Tag.SIDTipoGruppoSupporto1
                                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
                                ' The group-type lookup takes the organisation key followed by the
                                ' group-type key.
                                DescrizioneTipoGruppoSupportoDiPrimoLivello = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto1(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoGruppoSupportoDiPrimoLivello)

                                ' The title uses the lowercased first-level group-type resource,
                                ' then the organisation and group-type descriptions joined with
                                ' "/".
                                TitoloGrafico = My.Resources.Livello_del_servizio_per & " " & My.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneTipoGruppoSupportoDiPrimoLivello

                                Select Case TipoOggettoSLA
                                    Case TipoOggettoSLA.RESPONSE
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket _
                                                           & ". " & My.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello _
                                                           & " " & DescrizioneOrganizzazione & "/" & DescrizioneTipoGruppoSupportoDiPrimoLivello
                                        Query2 = "Select sum(ChiamateAssegnateTotali) as ChiamateAssegnateTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateNonSospeseInTempoTotali) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateNonSospeseFuoriTempoTotali) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateSospeseTotali) as ChiamateAssegnateSospeseTotali"

                                        ' The first-level group type replaces the supplier key at
                                        ' both levels of the derived tables.
                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "        DataPrimaAssegnazione,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnate) as ChiamateAssegnateTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateNonSospeseInTempo) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateNonSospeseFuoriTempo) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateSospese) as ChiamateAssegnateSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        ' Every branch groups on organisation, first-level group
                                        ' type and the cast day.
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataPrimaAssegnazione as date)) as QueryInterna"
                                        ' QueryEsterna has one row per organisation, first-level
                                        ' group type and day.
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDTipoGruppoSupporto1, DataPrimaAssegnazione) as QueryEsterna"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataPrimaAssegnazione >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataPrimaAssegnazione <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If

                                    Case TipoOggettoSLA.START_PROCESSING
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_la_lavorazione_dei_ticket _
                                                           & ". " & My.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello _
                                                           & " " & DescrizioneOrganizzazione & "/" & DescrizioneTipoGruppoSupportoDiPrimoLivello
                                        Query2 = "Select sum(ChiamateLavorateTotali) as ChiamateLavorateTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateNonSospeseInTempoTotali) as ChiamateLavorateNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateNonSospeseFuoriTempoTotali) as ChiamateLavorateNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateSospeseTotali) as ChiamateLavorateSospeseTotali"

                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "        DataPrimaLavorazione,"
                                        Query3 = Query3 & "        sum(ChiamateLavorate) as ChiamateLavorateTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateNonSospeseInTempo) as ChiamateLavorateNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateNonSospeseFuoriTempo) as ChiamateLavorateNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateSospese) as ChiamateLavorateSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataPrimaLavorazione as date)) as QueryInterna"
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDTipoGruppoSupporto1, DataPrimaLavorazione) as QueryEsterna"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataPrimaLavorazione >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataPrimaLavorazione <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If

                                    Case TipoOggettoSLA.FIX
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket _
                                                           & ". " & My.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello _
                                                           & " " & DescrizioneOrganizzazione & "/" & DescrizioneTipoGruppoSupportoDiPrimoLivello

                                        Query2 = "Select sum(ChiamateChiuseTotali) as ChiamateChiuseTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseNonSospeseInTempoTotali) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseNonSospeseFuoriTempoTotali) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseSospeseTotali) as ChiamateChiuseSospeseTotali"

                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "        DataChiusura,"
                                        Query3 = Query3 & "        sum(ChiamateChiuse) as ChiamateChiuseTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseNonSospeseInTempo) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseNonSospeseFuoriTempo) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseSospese) as ChiamateChiuseSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataChiusura as date)) as QueryInterna"
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDTipoGruppoSupporto1, DataChiusura) as QueryEsterna"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataChiusura >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataChiusura <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If

                                End Select

                                Query3 = Query3 & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                ' Rows of other first-level group types within the same
                                ' organisation are removed here, after grouping.
                                Query3 = Query3 & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupportoDiPrimoLivello.ToString & "'"
                                Query3 = Query3 & Query1

                                Query2 = Query2 & Query3

                            ' Second-level group type: two group-type keys, and the second-level
                            ' description lookup takes both of them after the organisation key.
                            Case TipoNodoAlberoStruttura.TipoDiGruppoSupportoDiSecondoLivello
                                Dim SIDOrganizzazione As Guid
                                Dim SIDTipoGruppoSupportoDiPrimoLivello As Guid
                                Dim SIDTipoGruppoSupportoDiSecondoLivello As Guid
                                Dim DescrizioneOrganizzazione As String
                                Dim DescrizioneTipoGruppoSupportoDiPrimoLivello As String
                                Dim DescrizioneTipoGruppoSupportoDiSecondoLivello As String

                                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                                SIDTipoGruppoSupportoDiPrimoLivello = NodoSelezionato.Tag.SIDTipoGruppoSupporto1
                                SIDTipoGruppoSupportoDiSecondoLivello = NodoSelezionato.Tag.SIDTipoGruppoSupporto2
                                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
                                DescrizioneTipoGruppoSupportoDiPrimoLivello = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto1(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoGruppoSupportoDiPrimoLivello)
                                ' LeggiDescrizioneTipoGruppoSupporto2 receives the first-level key
                                ' as well, so both keys must be read from the Tag first.
                                DescrizioneTipoGruppoSupportoDiSecondoLivello = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto2(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoGruppoSupportoDiPrimoLivello, SIDTipoGruppoSupportoDiSecondoLivello)

                                ' The title joins three descriptions: organisation, first level
                                ' and second level.
                                TitoloGrafico = My.Resources.Livello_del_servizio_per & " " & My.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneTipoGruppoSupportoDiPrimoLivello & "/" & DescrizioneTipoGruppoSupportoDiSecondoLivello

                                Select Case TipoOggettoSLA
                                    Case TipoOggettoSLA.RESPONSE
                                        ' Here the group-type resource is lowercased in the
                                        ' description, while the organisation, supplier and
                                        ' contract branches insert their resource unchanged.
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket _
                                                           & ". " & My.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello.ToLower _
                                                           & " " & DescrizioneOrganizzazione & "/" & DescrizioneTipoGruppoSupportoDiPrimoLivello & "/" & DescrizioneTipoGruppoSupportoDiSecondoLivello
                                        Query2 = "Select sum(ChiamateAssegnateTotali) as ChiamateAssegnateTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateNonSospeseInTempoTotali) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateNonSospeseFuoriTempoTotali) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateSospeseTotali) as ChiamateAssegnateSospeseTotali"

                                        ' Both group-type columns travel through every level, so
                                        ' the second-level key is always read together with its
                                        ' first-level key.
                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "        DataPrimaAssegnazione,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnate) as ChiamateAssegnateTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateNonSospeseInTempo) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateNonSospeseFuoriTempo) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateSospese) as ChiamateAssegnateSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        ' The grouping has five parts: the organisation, both
                                        ' group types and the cast day.
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataPrimaAssegnazione as date)) as QueryInterna"
                                        ' QueryEsterna has one row per organisation, group-type
                                        ' pair and day.
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, DataPrimaAssegnazione) as QueryEsterna"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataPrimaAssegnazione >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataPrimaAssegnazione <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If

                                    Case TipoOggettoSLA.START_PROCESSING
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_la_lavorazione_dei_ticket _
                                                           & ". " & My.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello.ToLower _
                                                           & " " & DescrizioneOrganizzazione & "/" & DescrizioneTipoGruppoSupportoDiPrimoLivello & "/" & DescrizioneTipoGruppoSupportoDiSecondoLivello
                                        Query2 = "Select sum(ChiamateLavorateTotali) as ChiamateLavorateTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateNonSospeseInTempoTotali) as ChiamateLavorateNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateNonSospeseFuoriTempoTotali) as ChiamateLavorateNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateSospeseTotali) as ChiamateLavorateSospeseTotali"

                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "        DataPrimaLavorazione,"
                                        Query3 = Query3 & "        sum(ChiamateLavorate) as ChiamateLavorateTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateNonSospeseInTempo) as ChiamateLavorateNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateNonSospeseFuoriTempo) as ChiamateLavorateNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateSospese) as ChiamateLavorateSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataPrimaLavorazione as date)) as QueryInterna"
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, DataPrimaLavorazione) as QueryEsterna"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataPrimaLavorazione >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataPrimaLavorazione <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If

                                    Case TipoOggettoSLA.FIX
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket _
                                                           & ". " & My.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello.ToLower _
                                                           & " " & DescrizioneOrganizzazione & "/" & DescrizioneTipoGruppoSupportoDiPrimoLivello & "/" & DescrizioneTipoGruppoSupportoDiSecondoLivello

                                        Query2 = "Select sum(ChiamateChiuseTotali) as ChiamateChiuseTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseNonSospeseInTempoTotali) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseNonSospeseFuoriTempoTotali) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseSospeseTotali) as ChiamateChiuseSospeseTotali"

                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "        DataChiusura,"
                                        Query3 = Query3 & "        sum(ChiamateChiuse) as ChiamateChiuseTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseNonSospeseInTempo) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseNonSospeseFuoriTempo) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseSospese) as ChiamateChiuseSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataChiusura as date)) as QueryInterna"
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, DataChiusura) as QueryEsterna"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataChiusura >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataChiusura <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If

                                End Select

                                Query3 = Query3 & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                Query3 = Query3 & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupportoDiPrimoLivello.ToString & "'"
                                ' The second-level key is tested together with the first-level key
                                ' above it, matching how the rows were grouped.
                                Query3 = Query3 & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupportoDiSecondoLivello.ToString & "'"
                                Query3 = Query3 & Query1

                                Query2 = Query2 & Query3

                            ' Support group level: four keys. Each level of the derived tables
                            ' carries the organisation, both group types and SIDGruppoSupporto.
                            Case TipoNodoAlberoStruttura.GruppoSupporto, TipoNodoAlberoStruttura.GraficoSLA
                                Dim SIDOrganizzazione As Guid
                                Dim SIDTipoGruppoSupportoDiPrimoLivello As Guid
                                Dim SIDTipoGruppoSupportoDiSecodoLivello As Guid
                                Dim SIDGruppoSupporto As Guid
                                Dim DescrizioneOrganizzazione As String
                                Dim DescrizioneTipoGruppoSupportoDiPrimoLivello As String
                                Dim DescrizioneTipoGruppoSupportoDiSecondoLivello As String
                                Dim DescrizioneGruppoSupporto As String

                                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                                SIDTipoGruppoSupportoDiPrimoLivello = NodoSelezionato.Tag.SIDTipoGruppoSupporto1
                                SIDTipoGruppoSupportoDiSecodoLivello = NodoSelezionato.Tag.SIDTipoGruppoSupporto2
                                SIDGruppoSupporto = NodoSelezionato.Tag.SIDGruppoSupporto
                                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
                                DescrizioneTipoGruppoSupportoDiPrimoLivello = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto1(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoGruppoSupportoDiPrimoLivello)
                                DescrizioneTipoGruppoSupportoDiSecondoLivello = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto2(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoGruppoSupportoDiPrimoLivello, SIDTipoGruppoSupportoDiSecodoLivello)
                                ' LeggiDescrizioneGruppoSupporto350 takes all four keys, in the
                                ' order organisation, first level, second level, group.
                                DescrizioneGruppoSupporto = ModuliComuni_internal.LeggiDescrizioneGruppoSupporto350(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoGruppoSupportoDiPrimoLivello, SIDTipoGruppoSupportoDiSecodoLivello, SIDGruppoSupporto)

                                ' The title lists four descriptions joined with "/" after the
                                ' lowercased "Gruppo_di_supporto" resource.
                                TitoloGrafico = My.Resources.Livello_del_servizio_per & " " & My.Resources.Gruppo_di_supporto.ToLower & " " & DescrizioneOrganizzazione _
                                              & "/" & DescrizioneTipoGruppoSupportoDiPrimoLivello & "/" & DescrizioneTipoGruppoSupportoDiSecondoLivello _
                                              & "/" & DescrizioneGruppoSupporto

                                Select Case TipoOggettoSLA
                                    Case TipoOggettoSLA.RESPONSE
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket _
                                                           & ". " & My.Resources.Gruppo_di_supporto _
                                                           & " " & DescrizioneOrganizzazione & "/" & DescrizioneTipoGruppoSupportoDiPrimoLivello & "/" & DescrizioneTipoGruppoSupportoDiSecondoLivello & "/" & DescrizioneGruppoSupporto
                                        Query2 = "Select sum(ChiamateAssegnateTotali) as ChiamateAssegnateTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateNonSospeseInTempoTotali) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateNonSospeseFuoriTempoTotali) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateSospeseTotali) as ChiamateAssegnateSospeseTotali"

                                        ' SIDGruppoSupporto sits beside both group-type keys at
                                        ' every level.
                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "        SIDGruppoSupporto,"
                                        Query3 = Query3 & "        DataPrimaAssegnazione,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnate) as ChiamateAssegnateTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateNonSospeseInTempo) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateNonSospeseFuoriTempo) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateSospese) as ChiamateAssegnateSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        ' The grouping has five parts: four keys and the cast day.
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataPrimaAssegnazione as date)) as QueryInterna"
                                        ' QueryEsterna has one row per group and day.
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, DataPrimaAssegnazione) as QueryEsterna"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataPrimaAssegnazione >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataPrimaAssegnazione <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If

                                    Case TipoOggettoSLA.START_PROCESSING
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_la_lavorazione_dei_ticket _
                                                           & ". " & My.Resources.Gruppo_di_supporto _
                                                           & " " & DescrizioneOrganizzazione & "/" & DescrizioneTipoGruppoSupportoDiPrimoLivello & "/" & DescrizioneTipoGruppoSupportoDiSecondoLivello & "/" & DescrizioneGruppoSupporto
                                        Query2 = "Select sum(ChiamateLavorateTotali) as ChiamateLavorateTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateNonSospeseInTempoTotali) as ChiamateLavorateNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateNonSospeseFuoriTempoTotali) as ChiamateLavorateNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateSospeseTotali) as ChiamateLavorateSospeseTotali"

                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "        SIDGruppoSupporto,"
                                        Query3 = Query3 & "        DataPrimaLavorazione,"
                                        Query3 = Query3 & "        sum(ChiamateLavorate) as ChiamateLavorateTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateNonSospeseInTempo) as ChiamateLavorateNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateNonSospeseFuoriTempo) as ChiamateLavorateNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateSospese) as ChiamateLavorateSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataPrimaLavorazione as date)) as QueryInterna"
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, DataPrimaLavorazione) as QueryEsterna"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataPrimaLavorazione >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataPrimaLavorazione <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If

                                    Case TipoOggettoSLA.FIX
                                        ' In this description only the organisation and group
                                        ' descriptions follow the resource. The response and
                                        ' processing descriptions of this branch also list both
                                        ' group types.
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket _
                                                           & ". " & My.Resources.Gruppo_di_supporto _
                                                           & " " & DescrizioneOrganizzazione & "/" & DescrizioneGruppoSupporto

                                        Query2 = "Select sum(ChiamateChiuseTotali) as ChiamateChiuseTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseNonSospeseInTempoTotali) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseNonSospeseFuoriTempoTotali) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseSospeseTotali) as ChiamateChiuseSospeseTotali"

                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "        SIDGruppoSupporto,"
                                        Query3 = Query3 & "        DataChiusura,"
                                        Query3 = Query3 & "        sum(ChiamateChiuse) as ChiamateChiuseTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseNonSospeseInTempo) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseNonSospeseFuoriTempo) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseSospese) as ChiamateChiuseSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataChiusura as date)) as QueryInterna"
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, DataChiusura) as QueryEsterna"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataChiusura >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataChiusura <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If

                                End Select

                                ' Four quoted Guid conditions follow, one per grouped key.
                                Query3 = Query3 & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                Query3 = Query3 & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupportoDiPrimoLivello.ToString & "'"
                                Query3 = Query3 & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupportoDiSecodoLivello.ToString & "'"
                                ' The group key is the last of the four; Query1 then adds the date
                                ' bounds.
                                Query3 = Query3 & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                                Query3 = Query3 & Query1

                                Query2 = Query2 & Query3

                            ' Operator within a group: five keys. The operator comes from the
                            ' SIDOperatoreAssegnato column and from the node's
                            ' StringaSIDOperatoreNT.
                            Case TipoNodoAlberoStruttura.Operatore, TipoNodoAlberoStruttura.OperatoreGraficoSLAGruppo
                                Dim SIDOrganizzazione As Guid
                                Dim SIDTipoGruppoSupportoDiPrimoLivello As Guid
                                Dim SIDTipoGruppoSupportoDiSecodoLivello As Guid
                                Dim SIDGruppoSupporto As Guid
                                Dim StringaSIDOperatoreNT As String
                                Dim DescrizioneOrganizzazione As String
                                Dim DescrizioneTipoGruppoSupportoDiPrimoLivello As String
                                Dim DescrizioneTipoGruppoSupportoDiSecondoLivello As String
                                Dim DescrizioneGruppoSupporto As String
                                Dim DescrizioneOperatore As String

                                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                                SIDTipoGruppoSupportoDiPrimoLivello = NodoSelezionato.Tag.SIDTipoGruppoSupporto1
                                SIDTipoGruppoSupportoDiSecodoLivello = NodoSelezionato.Tag.SIDTipoGruppoSupporto2
                                SIDGruppoSupporto = NodoSelezionato.Tag.SIDGruppoSupporto
                                ' StringaSIDOperatoreNT stays a String. Later it is written into
                                ' the SQL without quotes, so its text must already be a complete
                                ' SQL operand that can be compared with SIDOperatoreNT.
                                StringaSIDOperatoreNT = NodoSelezionato.Tag.StringaSIDOperatoreNT
                                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
                                DescrizioneTipoGruppoSupportoDiPrimoLivello = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto1(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoGruppoSupportoDiPrimoLivello)
                                DescrizioneTipoGruppoSupportoDiSecondoLivello = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto2(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoGruppoSupportoDiPrimoLivello, SIDTipoGruppoSupportoDiSecodoLivello)
                                DescrizioneGruppoSupporto = ModuliComuni_internal.LeggiDescrizioneGruppoSupporto350(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoGruppoSupportoDiPrimoLivello, SIDTipoGruppoSupportoDiSecodoLivello, SIDGruppoSupporto)
                                ' The operator lookup takes the four group keys plus the operator
                                ' string.
                                DescrizioneOperatore = ModuliComuni_internal.LeggiDescrizioneOperatore350(NomeServer, NomeDataBase, SIDOrganizzazione,
                                                                                    SIDTipoGruppoSupportoDiPrimoLivello,
                                                                                    SIDTipoGruppoSupportoDiSecodoLivello,
                                                                                    SIDGruppoSupporto, StringaSIDOperatoreNT)

                                ' The title lists five descriptions joined with "/" after the
                                ' lowercased "Operatore" resource.
                                TitoloGrafico = My.Resources.Livello_del_servizio_per & " " & My.Resources.Operatore.ToLower & " " & DescrizioneOrganizzazione _
                                                                                               & "/" & DescrizioneTipoGruppoSupportoDiPrimoLivello _
                                                                                               & "/" & DescrizioneTipoGruppoSupportoDiSecondoLivello _
                                                                                               & "/" & DescrizioneGruppoSupporto _
                                                                                               & "/" & DescrizioneOperatore

                                Select Case TipoOggettoSLA
                                    Case TipoOggettoSLA.RESPONSE
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket _
                                                           & ". " & My.Resources.Operatore _
                                                           & " " & DescrizioneOrganizzazione _
                                                           & "/" & DescrizioneTipoGruppoSupportoDiPrimoLivello _
                                                           & "/" & DescrizioneTipoGruppoSupportoDiSecondoLivello _
                                                           & "/" & DescrizioneGruppoSupporto _
                                                           & "/" & DescrizioneOperatore

                                        Query2 = "Select sum(ChiamateAssegnateTotali) as ChiamateAssegnateTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateNonSospeseInTempoTotali) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateNonSospeseFuoriTempoTotali) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateSospeseTotali) as ChiamateAssegnateSospeseTotali"

                                        ' The middle level groups by SIDOperatoreNT, the name that
                                        ' the inner branches give to SIDOperatoreAssegnato.
                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "        SIDGruppoSupporto,"
                                        Query3 = Query3 & "        SIDOperatoreNT,"
                                        Query3 = Query3 & "        DataPrimaAssegnazione,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnate) as ChiamateAssegnateTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateNonSospeseInTempo) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateNonSospeseFuoriTempo) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateSospese) as ChiamateAssegnateSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        ' The alias renames the assigned-operator column so that
                                        ' QueryEsterna can be joined to GruppiSupportoOperatori on
                                        ' matching names.
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        ' Inside each branch, the group by still names
                                        ' SIDOperatoreAssegnato, because the alias is not yet
                                        ' visible at that level.
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataPrimaAssegnazione as date)) as QueryInterna"
                                        ' At this level the alias has become a real column, so the
                                        ' group by uses SIDOperatoreNT.
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreNT, DataPrimaAssegnazione) as QueryEsterna"

                                        ' The inner join keeps only rows whose operator appears in
                                        ' GruppiSupportoOperatori for that exact organisation,
                                        ' group-type pair and group. A day for an operator with no
                                        ' such row disappears from the totals.
                                        Query3 = Query3 & " inner join GruppiSupportoOperatori"
                                        Query3 = Query3 & "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                                        Query3 = Query3 & "   and QueryEsterna.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                                        Query3 = Query3 & "   and QueryEsterna.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                                        Query3 = Query3 & "   and QueryEsterna.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                                        ' The closing parenthesis ends the on list that opened
                                        ' with "on (".
                                        Query3 = Query3 & "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataPrimaAssegnazione >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataPrimaAssegnazione <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If
                                    Case TipoOggettoSLA.START_PROCESSING
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_la_lavorazione_dei_ticket _
                                                           & ". " & My.Resources.Operatore _
                                                           & " " & DescrizioneOrganizzazione _
                                                           & "/" & DescrizioneTipoGruppoSupportoDiPrimoLivello _
                                                           & "/" & DescrizioneTipoGruppoSupportoDiSecondoLivello _
                                                           & "/" & DescrizioneGruppoSupporto _
                                                           & "/" & DescrizioneOperatore

                                        Query2 = "Select sum(ChiamateLavorateTotali) as ChiamateLavorateTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateNonSospeseInTempoTotali) as ChiamateLavorateNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateNonSospeseFuoriTempoTotali) as ChiamateLavorateNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateSospeseTotali) as ChiamateLavorateSospeseTotali"

                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "        SIDGruppoSupporto,"
                                        Query3 = Query3 & "        SIDOperatoreNT,"
                                        Query3 = Query3 & "        DataPrimaLavorazione,"
                                        Query3 = Query3 & "        sum(ChiamateLavorate) as ChiamateLavorateTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateNonSospeseInTempo) as ChiamateLavorateNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateNonSospeseFuoriTempo) as ChiamateLavorateNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateSospese) as ChiamateLavorateSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataPrimaLavorazione as date)) as QueryInterna"
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreNT, DataPrimaLavorazione) as QueryEsterna"

                                        Query3 = Query3 & " inner join GruppiSupportoOperatori"
                                        Query3 = Query3 & "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                                        Query3 = Query3 & "   and QueryEsterna.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                                        Query3 = Query3 & "   and QueryEsterna.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                                        Query3 = Query3 & "   and QueryEsterna.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                                        Query3 = Query3 & "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataPrimaLavorazione >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataPrimaLavorazione <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If
                                    Case TipoOggettoSLA.FIX
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket _
                                                           & ". " & My.Resources.Operatore _
                                                           & " " & DescrizioneOrganizzazione _
                                                           & "/" & DescrizioneTipoGruppoSupportoDiPrimoLivello _
                                                           & "/" & DescrizioneTipoGruppoSupportoDiSecondoLivello _
                                                           & "/" & DescrizioneGruppoSupporto _
                                                           & "/" & DescrizioneOperatore

                                        Query2 = "Select sum(ChiamateChiuseTotali) as ChiamateChiuseTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseNonSospeseInTempoTotali) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseNonSospeseFuoriTempoTotali) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseSospeseTotali) as ChiamateChiuseSospeseTotali"

                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "        SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "        SIDGruppoSupporto,"
                                        Query3 = Query3 & "        SIDOperatoreNT,"
                                        Query3 = Query3 & "        DataChiusura,"
                                        Query3 = Query3 & "        sum(ChiamateChiuse) as ChiamateChiuseTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseNonSospeseInTempo) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseNonSospeseFuoriTempo) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseSospese) as ChiamateChiuseSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto1,"
                                        Query3 = Query3 & "          SIDTipoGruppoSupporto2,"
                                        Query3 = Query3 & "          SIDGruppoSupporto,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)) as QueryInterna"
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreNT, DataChiusura) as QueryEsterna"

                                        Query3 = Query3 & " inner join GruppiSupportoOperatori"
                                        Query3 = Query3 & "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                                        Query3 = Query3 & "   and QueryEsterna.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                                        Query3 = Query3 & "   and QueryEsterna.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                                        Query3 = Query3 & "   and QueryEsterna.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                                        Query3 = Query3 & "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataChiusura >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataChiusura <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If

                                End Select

                                ' Columns are qualified with QueryEsterna because, after the join,
                                ' both QueryEsterna and GruppiSupportoOperatori have columns with
                                ' these names; unqualified names would be ambiguous.
                                Query3 = Query3 & " where QueryEsterna.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                Query3 = Query3 & "   and QueryEsterna.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupportoDiPrimoLivello.ToString & "'"
                                Query3 = Query3 & "   and QueryEsterna.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupportoDiSecodoLivello.ToString & "'"
                                Query3 = Query3 & "   and QueryEsterna.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                                ' No quotes are added around StringaSIDOperatoreNT, unlike the
                                ' Guid keys above, so the text from the Tag goes in as written.
                                Query3 = Query3 & "   and QueryEsterna.SIDOperatoreNT = " & StringaSIDOperatoreNT
                                ' Query1 names the date column without QueryEsterna. That name
                                ' resolves only as long as the joined table has no column with the
                                ' same name.
                                Query3 = Query3 & Query1

                                Query2 = Query2 & Query3

                            ' Operator across a whole organisation: the query groups by
                            ' organisation and operator only, whichever group handled each ticket.
                            Case TipoNodoAlberoStruttura.OperatoreOrganizzazione, TipoNodoAlberoStruttura.OperatoreGraficoSLAOrganizzazione
                                Dim SIDOrganizzazione As Guid
                                Dim SIDTipoGruppoSupportoDiPrimoLivello As Guid
                                Dim SIDTipoGruppoSupportoDiSecodoLivello As Guid
                                Dim SIDGruppoSupporto As Guid
                                Dim StringaSIDOperatoreNT As String
                                Dim DescrizioneOrganizzazione As String
                                Dim DescrizioneOperatore As String

                                ' The group keys are read only to look up the operator
                                ' description. The query in this branch does not filter on them.
                                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                                SIDTipoGruppoSupportoDiPrimoLivello = NodoSelezionato.Tag.SIDTipoGruppoSupporto1
                                SIDTipoGruppoSupportoDiSecodoLivello = NodoSelezionato.Tag.SIDTipoGruppoSupporto2
                                SIDGruppoSupporto = NodoSelezionato.Tag.SIDGruppoSupporto
                                StringaSIDOperatoreNT = NodoSelezionato.Tag.StringaSIDOperatoreNT
                                ' Only the organisation description is read here; the group-type
                                ' and group descriptions are not used in this branch.
                                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
                                ' The lookup still receives the four group keys from the Tag, even
                                ' though the title and description below show only the
                                ' organisation and the operator.
                                DescrizioneOperatore = ModuliComuni_internal.LeggiDescrizioneOperatore350(NomeServer, NomeDataBase, SIDOrganizzazione,
                                                                                    SIDTipoGruppoSupportoDiPrimoLivello,
                                                                                    SIDTipoGruppoSupportoDiSecodoLivello,
                                                                                    SIDGruppoSupporto, StringaSIDOperatoreNT)

                                ' The title shows just the organisation and the operator, joined
                                ' with "/".
                                TitoloGrafico = My.Resources.Livello_del_servizio_per & " " & My.Resources.Operatore.ToLower & " " & DescrizioneOrganizzazione _
                                                                                               & "/" & DescrizioneOperatore

                                Select Case TipoOggettoSLA
                                    Case TipoOggettoSLA.RESPONSE
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket _
                                                           & ". " & My.Resources.Operatore _
                                                           & " " & DescrizioneOrganizzazione _
                                                           & "/" & DescrizioneOperatore

                                        Query2 = "Select sum(ChiamateAssegnateTotali) as ChiamateAssegnateTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateNonSospeseInTempoTotali) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateNonSospeseFuoriTempoTotali) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateAssegnateSospeseTotali) as ChiamateAssegnateSospeseTotali"

                                        ' The derived tables keep only SIDOrganizzazione,
                                        ' SIDOperatoreNT and the day, so one operator's tickets
                                        ' from every group merge into a single row per day.
                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDOperatoreNT,"
                                        Query3 = Query3 & "        DataPrimaAssegnazione,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnate) as ChiamateAssegnateTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateNonSospeseInTempo) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateNonSospeseFuoriTempo) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateAssegnateSospese) as ChiamateAssegnateSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        ' The same alias as in the group-level operator branch, so
                                        ' that the join below can match on SIDOperatoreNT.
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        ' The grouping has three parts: organisation, assigned
                                        ' operator and cast day.
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataPrimaAssegnazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataPrimaAssegnazione as date) as DataPrimaAssegnazione,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnate,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateAssegnateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaAssegnazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaAssegnazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataPrimaAssegnazione as date)) as QueryInterna"
                                        ' QueryEsterna has one row per organisation, operator and
                                        ' day.
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDOperatoreNT, DataPrimaAssegnazione) as QueryEsterna"

                                        ' The join matches on organisation and operator only. An
                                        ' operator needs at least one GruppiSupportoOperatori row
                                        ' in that organisation, in any group, for its rows to
                                        ' survive, and they are kept once, however many groups.
                                        Query3 = Query3 & " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT from GruppiSupportoOperatori) as GruppiSupportoOperatori"
                                        Query3 = Query3 & "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                                        Query3 = Query3 & "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataPrimaAssegnazione >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataPrimaAssegnazione <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If
                                    Case TipoOggettoSLA.START_PROCESSING
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_la_lavorazione_dei_ticket _
                                                           & ". " & My.Resources.Operatore _
                                                           & " " & DescrizioneOrganizzazione _
                                                           & "/" & DescrizioneOperatore

                                        Query2 = "Select sum(ChiamateLavorateTotali) as ChiamateLavorateTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateNonSospeseInTempoTotali) as ChiamateLavorateNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateNonSospeseFuoriTempoTotali) as ChiamateLavorateNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateLavorateSospeseTotali) as ChiamateLavorateSospeseTotali"

                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDOperatoreNT,"
                                        Query3 = Query3 & "        DataPrimaLavorazione,"
                                        Query3 = Query3 & "        sum(ChiamateLavorate) as ChiamateLavorateTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateNonSospeseInTempo) as ChiamateLavorateNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateNonSospeseFuoriTempo) as ChiamateLavorateNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateLavorateSospese) as ChiamateLavorateSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataPrimaLavorazione as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataPrimaLavorazione as date) as DataPrimaLavorazione,"
                                        Query3 = Query3 & "          0 as ChiamateLavorate,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateLavorateNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateLavorateSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataPrimaLavorazione is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataPrimaLavorazione"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataPrimaLavorazione as date)) as QueryInterna"
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDOperatoreNT, DataPrimaLavorazione) as QueryEsterna"

                                        ' The processing totals pass through the same distinct
                                        ' organisation-operator test as the assignment totals
                                        ' above.
                                        Query3 = Query3 & " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT from GruppiSupportoOperatori) as GruppiSupportoOperatori"
                                        Query3 = Query3 & "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                                        Query3 = Query3 & "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataPrimaLavorazione >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataPrimaLavorazione <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If
                                    Case TipoOggettoSLA.FIX
                                        DescrizioneOggetto = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket _
                                                           & ". " & My.Resources.Operatore _
                                                           & " " & DescrizioneOrganizzazione _
                                                           & "/" & DescrizioneOperatore

                                        Query2 = "Select sum(ChiamateChiuseTotali) as ChiamateChiuseTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseNonSospeseInTempoTotali) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseNonSospeseFuoriTempoTotali) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query2 = Query2 & " sum(ChiamateChiuseSospeseTotali) as ChiamateChiuseSospeseTotali"

                                        Query3 = " from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "        SIDOperatoreNT,"
                                        Query3 = Query3 & "        DataChiusura,"
                                        Query3 = Query3 & "        sum(ChiamateChiuse) as ChiamateChiuseTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseNonSospeseInTempo) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseNonSospeseFuoriTempo) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query3 = Query3 & "        sum(ChiamateChiuseSospese) as ChiamateChiuseSospeseTotali"
                                        Query3 = Query3 & "  from (select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) >= DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataChiusura as date)"

                                        Query3 = Query3 & "      union"
                                        Query3 = Query3 & "        select SIDOrganizzazione,"
                                        Query3 = Query3 & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        Query3 = Query3 & "          cast(DataChiusura as date) as DataChiusura,"
                                        Query3 = Query3 & "          0 as ChiamateChiuse,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        Query3 = Query3 & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        Query3 = Query3 & "          count(*) as ChiamateChiuseSospese"
                                        Query3 = Query3 & "        from StoricoChiamate"
                                        Query3 = Query3 & "        where DataChiusura is not null"
                                        Query3 = Query3 & "          and DataSospensione is not null"

                                        Query3 = Query3 & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                        Query3 = Query3 & "            SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, DataApertura) < DataChiusura"

                                        Query3 = Query3 & "        group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataChiusura as date)) as QueryInterna"
                                        Query3 = Query3 & " group by SIDOrganizzazione, SIDOperatoreNT, DataChiusura) as QueryEsterna"

                                        ' The closing totals are kept or dropped by the same
                                        ' membership test.
                                        Query3 = Query3 & " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT from GruppiSupportoOperatori) as GruppiSupportoOperatori"
                                        Query3 = Query3 & "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                                        Query3 = Query3 & "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"

                                        If DataIniziale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataIniziale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataIniziale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataIniziale.Day, 2)
                                            Query1 = Query1 & " and DataChiusura >= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno & " 00:00:00' }"
                                        End If

                                        If DataFinale <> DATA_DUMMY Then
                                            StringaAnno = Strings.Right("0000" & DataFinale.Year, 4)
                                            StringaMese = Strings.Right("00" & DataFinale.Month, 2)
                                            StringaGiorno = Strings.Right("00" & DataFinale.Day, 2)
                                            StringaOra = Strings.Right("00" & DataFinale.Hour, 2)
                                            StringaMinuti = Strings.Right("00" & DataFinale.Minute, 2)
                                            StringaSecondi = Strings.Right("00" & DataFinale.Second, 2)
                                            Query1 = Query1 & " and DataChiusura <= { ts '" & StringaAnno _
                                                     & "-" & StringaMese _
                                                     & "-" & StringaGiorno _
                                                     & " " & StringaOra _
                                                     & ":" & StringaMinuti _
                                                     & ":" & StringaSecondi & "' }"
                                        End If

                                End Select

                                ' The qualification matches the group-level operator branch. The
                                ' distinct derived table exposes only SIDOrganizzazione and
                                ' SIDOperatoreNT, so the unqualified date names in Query1 can only
                                ' mean QueryEsterna's column.
                                Query3 = Query3 & " where QueryEsterna.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                ' The operator string is again inserted without quotes.
                                Query3 = Query3 & "   and QueryEsterna.SIDOperatoreNT = " & StringaSIDOperatoreNT
                                Query3 = Query3 & Query1

                                Query2 = Query2 & Query3

                        End Select

                        ' The range text records the bounds as they were chosen and is built the
                        ' same way whatever the node type or SLA kind.
                        If DataIniziale <> DATA_DUMMY Then
                            ' The Date is concatenated through VB's default Date-to-String
                            ' conversion. The text therefore follows the current culture and shows
                            ' the time part only when it is not midnight.
                            DescrizioneIntervalloRicerca = My.Resources.Dati_a_partire_dal & " " & DataIniziale
                            If DataFinale <> DATA_DUMMY Then
                                DescrizioneIntervalloRicerca = DescrizioneIntervalloRicerca & " " & My.Resources.Fino_a.ToLower & " " & DataFinale & "."
                            Else
                                ' With only a start date, Date.Today appears in the text as the
                                ' upper figure, while the query itself has no upper bound.
                                DescrizioneIntervalloRicerca = DescrizioneIntervalloRicerca & " " & My.Resources.Fino_a.ToLower & " " & Date.Today & "."
                            End If
                        Else
                            ' With no start, the text begins with "Dati_fino_a" and has no lower
                            ' figure, matching the absence of a lower bound in Query1.
                            If DataFinale <> DATA_DUMMY Then
                                DescrizioneIntervalloRicerca = My.Resources.Dati_fino_a & " " & DataFinale & "."
                            Else
                                ' With neither bound, the text names only Date.Today, and the
                                ' query covers every day in StoricoChiamate.
                                DescrizioneIntervalloRicerca = My.Resources.Dati_fino_a & " " & Date.Today & "."
                            End If
                        End If

                        ' The range text is appended to the object description and is also sent on
                        ' its own in the event.
                        DescrizioneOggetto = DescrizioneOggetto & ". " & DescrizioneIntervalloRicerca

                        ' Passes the finished statement with the server, database and
                        ' ConnectionTimeOut_internal. The single result row names its four columns
                        ' after Assegnate, Lavorate or Chiuse according to TipoOggettoSLA, which
                        ' is also passed.
                        RaiseEvent RichiestaQueryGraficoSLATicket(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                                                  Query2, TitoloGrafico, DescrizioneOggetto, _
                                                                  DescrizioneIntervalloRicerca, PercentualeSLA, _
                                                                  TipoOggettoSLA)
                    End If
                End If
            End If
        End If
        ' Reached on every path that ends normally, including No at the prompt, a cancelled date
        ' dialog or a zero SLA choice, because all of those exits run through the nested Ifs.
        frmInserimentoDateInizioFine.Dispose()
        frmSceltaTempiPerGrafico.Dispose()

    End Sub

#End Region

End Class

' Turns the node selected in the structure tree into a single aggregate SQL statement over
' StoricoChiamate and hands it, unrun, to whoever handles RichiestaQueryGraficoSLATicket. Control
' passes through nested Ifs, one for each prompt, and then through two Select Case levels. The
' node type decides which keys are grouped and filtered, and the SLA type decides whether
' assignment or closing dates are counted, which gives ten query shapes. Every shape shares the
' same three-level layout, the same Filtro string for date bounds and the same caption variables,
' and the captions are completed after the Select Case. Both dialog forms are created on entry and
' disposed at the end on every path that returns normally.
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni.CFunzioniRentadorPerPackage
Imports LanleRix.StoredProcedures.StoredProcedures
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits UserControl

#Region " Metodi "

    ''' <summary>
    ''' Asks for confirmation, a start date, an end date and an SLA type. It then builds one SQL
    ''' statement counting the selected node's tickets as a total, in time, late and suspended,
    ''' and raises RichiestaQueryGraficoSLATicket with it. The query is only built here; running
    ''' it is left to the event handler. Cancelling any prompt ends the method without raising
    ''' the event.
    ''' </summary>
    Private Sub MostraGraficoSLAChiamate250()
        ' One instance serves both date prompts. A WinForms form shown with ShowDialog is hidden,
        ' not disposed, when it closes, so it can be shown a second time, and it is disposed
        ' explicitly after the nested Ifs.
        Dim FinestraInserimentoData As New FormInserimentoData
        ' Created on entry together with the date dialog, before the confirmation prompt, although
        ' it is shown only after both dates are confirmed.
        Dim FinestraSceltaFraTempi As New FormSceltaFraTempiPerGraficoSLA
        ' Stays at the enum's zero value until the SLA dialog returns. It is read only after that
        ' assignment, both to pick the query shape and as the last argument of the event.
        Dim TipoOggettoSLAScelto As TipoOggettoSLA
        ' Both dates start at the Date default, but the default never reaches a comparison,
        ' because each one is set before its dialog opens.
        Dim DataInizio As Date
        ' Assigned only once the start prompt is confirmed. After a cancelled start it keeps the
        ' Date default, and no code on that path reads it.
        Dim DataFine As Date
        ' Holds the parts of the ts literal; the same variables are reused for the start bound
        ' and then for the end bound.
        Dim ParteAnnoComune As String = ""
        Dim ParteMeseComune As String = ""
        Dim ParteGiornoComune As String = ""
        ' The hour, minute and second parts are filled only for the end bound. The start bound
        ' writes 00:00:00 directly, so these three stay empty until an end bound is built.
        Dim ParteOraComune As String = ""
        Dim ParteMinutiComune As String = ""
        Dim ParteSecondiComune As String = ""
        ' QuerySomma ends up as the full statement. QueryInterna holds the from clause
        ' together with its where clause and date bounds.
        Dim QuerySomma As String = ""
        ' Each SLA case assigns it afresh with " from (select", dropping any earlier text, and
        ' then keeps appending. The node-level where clause and Filtro are appended after the SLA
        ' case ends.
        Dim QueryInterna As String = ""
        ' Collects the date conditions, each beginning with " and". It stays empty when no
        ' bound is chosen.
        Dim Filtro As String = ""
        Dim Nodo As New TreeNode
        ' Nothing here is the enum's zero value. It is overwritten from the Tag before any test
        ' reads it.
        Dim TipoNodo As TipoNodoAlberoStruttura = Nothing
        ' NomeServer and NomeDB feed both the description lookups made in this method and the
        ' event, so the captions and the chart query refer to the same database.
        Dim NomeServer As String = ""
        Dim NomeDB As String = ""
        ' Version is a reference type, so this stays Nothing until it is read from the Tag. Within
        ' this method it is only handed to the SLA dialog.
        Dim VersioneDB As Version
        ' Built in two steps. Each SLA case sets the SLA wording and the node description, and
        ' after the Select Case the date caption is appended with a ". " separator.
        Dim TestoFiltroServers As String = ""
        ' Set once in each node branch, before the SLA choice is examined, so it names the node
        ' even when the SLA type matches neither case. For node types outside the Select Case it
        ' stays empty.
        Dim TestoFiltroSLA As String = ""
        ' Always assigned before the event, because the caption If covers all four combinations of
        ' chosen and unchosen bounds.
        Dim TestoFiltroDate As String = ""
        Dim ValoreSLA As Single = 0

        ' A node must be selected, because SelectedNode is used without a check. Its Tag is
        ' read through late binding, so it must expose TipoNodo, NomeServer, NomeDataBase and
        ' VersioneDataBase, or the access fails at run time. All of these are read before the
        ' user is asked anything.
        Nodo = Albero.SelectedNode
        ' Tag is typed Object, so these member reads are late bound and compile only with Option
        ' Strict Off. Each value is converted at run time to the declared type of its variable,
        ' and a value that cannot be converted throws before any prompt appears.
        TipoNodo = Nodo.Tag.TipoNodo
        NomeServer = Nodo.Tag.NomeServer
        NomeDB = Nodo.Tag.NomeDataBase
        VersioneDB = Nodo.Tag.VersioneDataBase

        ' The query classifies every row of StoricoChiamate with a scalar function in three
        ' branches, so the user can back out here. Answering No leaves the method without any
        ' side effect.
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' The date checks further down treat DATA_DUMMY as no bound, so the variable holds
            ' that value when the dialog opens. A date left at DATA_DUMMY adds no filter and
            ' selects the "up to" wording of the caption.
            DataInizio = DATA_DUMMY
            ' The Boolean result gates everything else. False skips every nested block and goes
            ' straight to the disposal calls. DataInizio is the value tested against DATA_DUMMY
            ' further down.
            If FinestraInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataInizio) Then
                ' Reset only after the start prompt is confirmed, so the end prompt always opens
                ' on DATA_DUMMY, whatever start date was just chosen.
                DataFine = DATA_DUMMY
                ' Nothing checks that DataFine follows DataInizio. An end before the start
                ' simply matches no day, and the single result row holds NULL sums.
                If FinestraInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFine) Then
                    ' VersioneDB from the node's Tag goes to the SLA-type dialog. This method
                    ' never assigns ValoreSLA again; it is only passed on to the event.
                    TipoOggettoSLAScelto = FinestraSceltaFraTempi.ShowDialogConDati(VersioneDB, ValoreSLA)
                    ' For an enum, Nothing is the zero value, so this test reads as
                    ' TipoOggettoSLAScelto <> 0. A cancelled choice must come back as 0. A
                    ' member whose value is 0 would be treated the same as a cancel.
                    If TipoOggettoSLAScelto <> Nothing Then
                        ' Only the five node types below build a query. For any other
                        ' TipoNodo, QuerySomma stays empty, yet the date texts are still built
                        ' and the event is still raised.
                        Select Case TipoNodo
                            ' Two node types share this branch and build identical SQL. Only the
                            ' SIDOrganizzazione read from the Tag tells one chart from another.
                            Case TipoNodoAlberoStruttura.GruppoOrganizzazioni, TipoNodoAlberoStruttura.GrafSupportoSLA
                                ' Each Case block has its own scope in VB, so GID and the
                                ' description variables are declared again in every node branch
                                ' and cannot carry a value from one branch into another.
                                Dim GID As Guid
                                Dim DescrizioneOrganizzazione As String

                                ' The Guid comes from the node's Tag through late binding and
                                ' is the only key filter for this node type.
                                GID = Nodo.Tag.SIDOrganizzazione

                                ' The description is read from the database before the query
                                ' text is built, and it only feeds the caption texts.
                                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDB, GID)

                                ' ToLower uses the current culture, so the lower-cased resource
                                ' word follows the UI culture. The caption reads as the SLA
                                ' wording, the word for organisation and the description,
                                ' separated by spaces.
                                TestoFiltroSLA = My.Resources.Livello_del_servizio_per & " " & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione

                                ' Only TempoGestione and TempoRisoluzionePrimoLivello fill
                                ' QuerySomma and QueryInterna. The where clause appended after
                                ' End Select assumes that one of them ran.
                                Select Case TipoOggettoSLAScelto
                                    ' Each SLA case sets TestoFiltroServers, QuerySomma,
                                    ' QueryInterna and Filtro together. The node-level where
                                    ' clause that follows End Select relies on all four having
                                    ' been set by the same case.
                                    Case TipoOggettoSLA.RESPONSE
                                        ' Only the first half of the caption. The date range is
                                        ' appended after the node Select Case.
                                        TestoFiltroServers = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket & ". " & My.Resources.Organizzazione & " " & DescrizioneOrganizzazione
                                        ' With no GROUP BY, this outer select always returns
                                        ' exactly one row. When no day survives the filters,
                                        ' that row holds NULL in all four columns rather than
                                        ' 0, so whoever reads the result has to accept NULL.
                                        ' The same four column names are produced for every
                                        ' node type in the assignment case.
                                        QuerySomma = "Select sum(ChiamateAssegnateTotali) as ChiamateAssegnateTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateAssegnateNonSospeseInTempoTotali) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateAssegnateNonSospeseFuoriTempoTotali) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        ' The last column has no trailing comma, and QueryInterna
                                        ' begins with " from", so the two strings join as "... as
                                        ' ChiamateAssegnateSospeseTotali from (select ...".
                                        QuerySomma = QuerySomma & " sum(ChiamateAssegnateSospeseTotali) as ChiamateAssegnateSospeseTotali"

                                        ' The statement has three levels. The innermost four
                                        ' branches count tickets per key and day, each branch
                                        ' in its own column, and their union is aliased
                                        ' QueryInterna. The middle level adds these up to one
                                        ' row per key and day and is aliased QueryEsterna. The
                                        ' outer select then sums all remaining rows. Here the
                                        ' key is only SIDOrganizzazione, which the where
                                        ' clause appended later filters on.
                                        QueryInterna = " from (select SIDOrganizzazione,"
                                        ' At this level DataAssegnazione is already the day value
                                        ' produced by the innermost cast, so grouping on it merges
                                        ' the four branch rows of one day.
                                        QueryInterna = QueryInterna & "        DataAssegnazione,"
                                        ' Worked example for one organisation and day: the branch
                                        ' rows (5,0,0,0), (0,3,0,0), (0,0,1,0) and (0,0,0,1) are
                                        ' summed column by column into a single row (5,3,1,1).
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnate) as ChiamateAssegnateTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateNonSospeseInTempo) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateNonSospeseFuoriTempo) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateSospese) as ChiamateAssegnateSospeseTotali"
                                        ' Start of the four-branch union. Each branch reads
                                        ' StoricoChiamate on its own, and three of the four call
                                        ' the limit function for each of their candidate rows.
                                        QueryInterna = QueryInterna & "  from (select SIDOrganizzazione,"
                                        ' The cast to date drops the time, so every ticket
                                        ' assigned on the same calendar day falls in one
                                        ' group. The alias reuses the column name, so the
                                        ' outer levels and the date filter see a day value,
                                        ' not the original timestamp.
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        ' count(*) counts the StoricoChiamate rows in the group. A
                                        ' group exists only when at least one row qualifies, so no
                                        ' branch produces a row with a zero count.
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnate,"
                                        ' The literal zeros keep every union branch at the same
                                        ' six columns in the same order. UNION matches columns by
                                        ' position, not by name, so a zero put in the wrong slot
                                        ' would add counts to the wrong column without any error.
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        ' A ticket that was never assigned has no day to group
                                        ' by, so it is left out of every branch, the total
                                        ' included.
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        ' GROUP BY repeats the cast expression because SQL
                                        ' Server does not accept a select-list alias there.
                                        ' Grouping on the raw DataAssegnazione would give one
                                        ' row per distinct timestamp instead of one per day.
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, cast(DataAssegnazione as date)"
                                        ' UNION also drops duplicate rows, but none are lost
                                        ' here. Each branch puts its count(*) in a different
                                        ' column, and a group's count(*) is at least 1, so a
                                        ' row from one branch can never equal a row from
                                        ' another. A branch added later must keep its count in
                                        ' a column of its own for this to hold.
                                        QueryInterna = QueryInterna & "      union"
                                        ' Second branch. The in-time count goes in the second
                                        ' numeric column, and the other numeric columns are zero.
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        ' Both the in-time and the late branch require
                                        ' DataSospensione to be null. Tickets with a
                                        ' suspension date are counted only in the fourth
                                        ' branch.
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        ' >= puts a ticket assigned exactly at the limit on
                                        ' the in-time side, and the late branch uses strict <,
                                        ' so the two never overlap. The function is evaluated
                                        ' per row from the ticket's own organisation,
                                        ' contract, coverage, priority, hardware and opening
                                        ' time. If it returns NULL, the comparison is unknown
                                        ' and the ticket lands in neither branch, though it
                                        ' still counts in the total.
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataAssegnazione"
                                        ' Every branch groups by the same keys and the same day
                                        ' expression, so the middle level can line up their rows
                                        ' by organisation and day.
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, cast(DataAssegnazione as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        ' This is the complement of the in-time test, except
                                        ' for NULL. A NULL limit counts in neither branch, so
                                        ' in time plus late can be less than the number of
                                        ' non-suspended tickets.
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, cast(DataAssegnazione as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        ' Only this branch takes suspended tickets. The two
                                        ' branches before it exclude them, so a suspended ticket
                                        ' can add to this column but never to in time or late.
                                        QueryInterna = QueryInterna & "          and DataSospensione is not null"
                                        ' Suspended tickets are counted here only when they
                                        ' also passed the limit. A suspended ticket assigned
                                        ' within the limit appears in the total and in no
                                        ' other column. The total can therefore exceed the
                                        ' other three: 10 assigned, 6 in time, 2 late and 1
                                        ' suspended late leaves 1 suspended in time that shows
                                        ' only in ChiamateAssegnateTotali.
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
                                        ' The union needs an alias to be used as a derived
                                        ' table. QueryInterna here is only that SQL alias and
                                        ' is unrelated to the VB variable of the same name.
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, cast(DataAssegnazione as date)) as QueryInterna"
                                        ' Sums the four branch rows for each organisation and
                                        ' day into one row. The day column keeps the name
                                        ' DataAssegnazione, and the date filter compares
                                        ' against that name.
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, DataAssegnazione) as QueryEsterna"

                                        ' The bounds go into Filtro, not into QueryInterna, so
                                        ' they end up after the where clause built once for
                                        ' the node type.
                                        If DataInizio <> DATA_DUMMY Then
                                            ' Each part is padded and then cut to a fixed width,
                                            ' so the literal always has the same year-month-day
                                            ' shape, whatever the client's regional settings.
                                            ' Year 7 gives "00007" and then "0007"; month 9
                                            ' gives "009" and then "09". The time part is
                                            ' written as midnight.
                                            ParteAnnoComune = Strings.Right("0000" & DataInizio.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataInizio.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataInizio.Day, 2)
                                            ' The ODBC { ts '...' } escape is read by SQL Server
                                            ' as a datetime literal. It is compared with the day
                                            ' key from cast(... as date), which is midnight, not
                                            ' with the assignment time. The start bound therefore
                                            ' uses midnight of its day, so a start at 09:30 still
                                            ' includes its own day.
                                            Filtro = Filtro & " and DataAssegnazione >= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " 00:00:00' }"
                                        End If
                                        ' Tested separately from the start bound, so either bound
                                        ' can appear alone. When both are chosen, Filtro holds the
                                        ' start condition first and the end condition second.
                                        If DataFine <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataFine.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataFine.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataFine.Day, 2)
                                            ' Hour runs from 0 to 23, so the literal uses 24-hour
                                            ' time. Hour 7 gives "007" and then "07", minute 5
                                            ' gives "05", and second 0 gives "00".
                                            ParteOraComune = Strings.Right("00" & DataFine.Hour, 2)
                                            ParteMinutiComune = Strings.Right("00" & DataFine.Minute, 2)
                                            ParteSecondiComune = Strings.Right("00" & DataFine.Second, 2)
                                            ' For the same reason, an end bound keeps its whole
                                            ' day whatever its time. An end at 00:01 still
                                            ' includes tickets assigned at 23:00 that day,
                                            ' because the day key 00:00 is <= 00:01.
                                            Filtro = Filtro & " and DataAssegnazione <= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " " & ParteOraComune & ":" & ParteMinutiComune & ":" & ParteSecondiComune & "' }"
                                        End If
                                    ' Same structure as the assignment case, but it counts on
                                    ' DataChiusura and judges each ticket against
                                    ' dbo.FNDateFixLimit. The result columns are therefore the
                                    ' ChiamateChiuse columns instead of the ChiamateAssegnate
                                    ' ones.
                                    Case TipoOggettoSLA.FIX
                                        ' Reads the organisation description from the database a
                                        ' second time with the same arguments, rather than using
                                        ' DescrizioneOrganizzazione, so the closing case makes one
                                        ' more lookup than the assignment case.
                                        TestoFiltroServers = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket & ". " & My.Resources.Organizzazione & " " & ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDB, GID)
                                        ' The closing case produces its own four aliases. A reader
                                        ' of the result has to know which SLA type was chosen, and
                                        ' that type travels with the query as the last argument of
                                        ' the event.
                                        QuerySomma = "Select sum(ChiamateChiuseTotali) as ChiamateChiuseTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateChiuseNonSospeseInTempoTotali) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateChiuseNonSospeseFuoriTempoTotali) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateChiuseSospeseTotali) as ChiamateChiuseSospeseTotali"

                                        ' The three levels mirror the assignment case, with
                                        ' DataChiusura in place of DataAssegnazione at every
                                        ' level, including the day key that the date filter uses.
                                        QueryInterna = " from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "        DataChiusura,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuse) as ChiamateChiuseTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseNonSospeseInTempo) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseNonSospeseFuoriTempo) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseSospese) as ChiamateChiuseSospeseTotali"
                                        QueryInterna = QueryInterna & "  from (select SIDOrganizzazione,"
                                        ' A ticket closed at 23:59 and one closed at 00:01 the
                                        ' next day get different day keys, so each is counted on
                                        ' its own calendar day.
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        ' An open ticket has no closing day, so it is left out
                                        ' of every branch, the total included.
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, cast(DataChiusura as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        ' >= puts a ticket closed exactly at the limit among
                                        ' those in time, and the late branch uses strict <. A
                                        ' NULL limit puts the ticket in neither branch, only
                                        ' in the total.
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, cast(DataChiusura as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        ' Late closings use a strict <, so a closing exactly at
                                        ' the limit counts as in time and never here.
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, cast(DataChiusura as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is not null"
                                        ' As in the assignment case, suspended tickets closed
                                        ' within the limit appear only in
                                        ' ChiamateChiuseTotali, so the total can exceed the
                                        ' sum of the other three columns.
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, cast(DataChiusura as date)) as QueryInterna"
                                        ' One row per organisation and closing day.
                                        ' DataChiusura here is the midnight day key that the
                                        ' filter below compares against.
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, DataChiusura) as QueryEsterna"

                                        ' Tested against the same DATA_DUMMY marker as in the
                                        ' assignment case. With no start chosen, no lower bound is
                                        ' written, and every day back to the oldest closed ticket
                                        ' is summed.
                                        If DataInizio <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataInizio.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataInizio.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataInizio.Day, 2)
                                            ' Compared against the day key, so the start bound
                                            ' uses midnight and keeps the tickets closed on that
                                            ' day.
                                            Filtro = Filtro & " and DataChiusura >= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " 00:00:00' }"
                                        End If
                                        ' An end bound on its own leaves the start open, so every
                                        ' closing day up to and including the end day is summed.
                                        If DataFine <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataFine.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataFine.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataFine.Day, 2)
                                            ParteOraComune = Strings.Right("00" & DataFine.Hour, 2)
                                            ParteMinutiComune = Strings.Right("00" & DataFine.Minute, 2)
                                            ParteSecondiComune = Strings.Right("00" & DataFine.Second, 2)
                                            ' An end bound with any time part keeps every ticket
                                            ' closed on its own day.
                                            Filtro = Filtro & " and DataChiusura <= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " " & ParteOraComune & ":" & ParteMinutiComune & ":" & ParteSecondiComune & "' }"
                                        End If
                                End Select

                                ' Filtro starts with " and", so this where clause must be
                                ' appended before it. It comes after End Select because it is
                                ' the same for both SLA types. It filters the per-day rows of
                                ' QueryEsterna, so the date conditions in Filtro apply to day
                                ' keys, not to timestamps.
                                QueryInterna = QueryInterna & " where SIDOrganizzazione = '" & GID.ToString & "'"
                                ' When no bound was chosen, Filtro is empty and the where clause
                                ' holds only the organisation key, so every day of that
                                ' organisation in StoricoChiamate is summed.
                                QueryInterna = QueryInterna & Filtro

                                ' The complete statement is the select list of QuerySomma
                                ' followed by the nested from clause with its where clause and
                                ' date bounds.
                                QuerySomma = QuerySomma & QueryInterna

                            ' Contract node. It works like the organisation case, with
                            ' SIDContratto added to every grouping so the where clause can
                            ' restrict the result to one contract.
                            Case TipoNodoAlberoStruttura.Contratto, TipoNodoAlberoStruttura.SLA
                                ' The contract branch reads two Guids from the Tag. A Tag that has
                                ' no SIDContratto member throws at run time when it is read.
                                Dim GID As Guid
                                Dim GIDContratto As Guid
                                Dim DescrizioneOrganizzazione As String
                                Dim DescrizioneContratto As String

                                GID = Nodo.Tag.SIDOrganizzazione
                                ' Read through the same late binding. Both Guids are later written
                                ' into the where clause in their default hyphenated string form,
                                ' inside quotes.
                                GIDContratto = Nodo.Tag.SIDContratto

                                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDB, GID)
                                ' The contract description is looked up by organisation and
                                ' contract together.
                                DescrizioneContratto = LeggiDescrizioneContratto250(NomeServer, NomeDB, GID, GIDContratto)

                                ' TestoFiltroSLA names the node. TestoFiltroServers, set per
                                ' SLA type, adds which SLA is being measured.
                                TestoFiltroSLA = My.Resources.Livello_del_servizio_per & " " & My.Resources.Contratto.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneContratto

                                Select Case TipoOggettoSLAScelto
                                    Case TipoOggettoSLA.RESPONSE
                                        ' Joins the organisation and contract descriptions with
                                        ' "/" after the assignment wording. The date range is
                                        ' appended later.
                                        TestoFiltroServers = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket & ". " & My.Resources.Contratto & " " & DescrizioneOrganizzazione & "/" & DescrizioneContratto

                                        QuerySomma = "Select sum(ChiamateAssegnateTotali) as ChiamateAssegnateTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateAssegnateNonSospeseInTempoTotali) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateAssegnateNonSospeseFuoriTempoTotali) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateAssegnateSospeseTotali) as ChiamateAssegnateSospeseTotali"

                                        ' SIDContratto has to be carried through every level.
                                        ' Dropped from any select list or group by, the where
                                        ' clause on SIDContratto would no longer resolve.
                                        QueryInterna = " from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "        SIDContratto,"
                                        QueryInterna = QueryInterna & "        DataAssegnazione,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnate) as ChiamateAssegnateTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateNonSospeseInTempo) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateNonSospeseFuoriTempo) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateSospese) as ChiamateAssegnateSospeseTotali"
                                        QueryInterna = QueryInterna & "  from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDContratto,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        ' Grouping by contract as well gives one row per
                                        ' organisation, contract and day. Rows of other
                                        ' contracts are removed only by the outer where
                                        ' clause.
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDContratto, cast(DataAssegnazione as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDContratto,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDContratto, cast(DataAssegnazione as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDContratto,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        ' The verdict uses the ticket's own SIDContratto, the same
                                        ' column that the where clause later filters on, so every
                                        ' ticket left in this chart was judged against the node's
                                        ' contract.
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDContratto, cast(DataAssegnazione as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDContratto,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is not null"
                                        ' Suspended tickets assigned within the limit are
                                        ' counted only in the total, as in the organisation
                                        ' case.
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDContratto, cast(DataAssegnazione as date)) as QueryInterna"
                                        ' Worked example: on one day the organisation has 6
                                        ' tickets on contract A and 4 on contract B. This level
                                        ' keeps two rows, A with 6 and B with 4, and the where
                                        ' clause later keeps only the node's contract.
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, SIDContratto, DataAssegnazione) as QueryEsterna"

                                        ' Filtro starts empty on every call, and only one SLA case
                                        ' runs, so it never holds conditions from the other case.
                                        If DataInizio <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataInizio.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataInizio.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataInizio.Day, 2)
                                            ' Same day-key rule as the organisation case: the
                                            ' start bound is midnight, so its own day is kept.
                                            Filtro = Filtro & " and DataAssegnazione >= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " 00:00:00' }"
                                        End If
                                        If DataFine <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataFine.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataFine.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataFine.Day, 2)
                                            ParteOraComune = Strings.Right("00" & DataFine.Hour, 2)
                                            ParteMinutiComune = Strings.Right("00" & DataFine.Minute, 2)
                                            ParteSecondiComune = Strings.Right("00" & DataFine.Second, 2)
                                            ' An end bound keeps its entire day, whatever its
                                            ' time part.
                                            Filtro = Filtro & " and DataAssegnazione <= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " " & ParteOraComune & ":" & ParteMinutiComune & ":" & ParteSecondiComune & "' }"
                                        End If
                                    ' Closing case for a contract. The layout is the same as
                                    ' above, with DataChiusura and FNDateFixLimit.
                                    Case TipoOggettoSLA.FIX
                                        TestoFiltroServers = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket & ". " & My.Resources.Contratto & " " & DescrizioneOrganizzazione & "/" & DescrizioneContratto

                                        QuerySomma = "Select sum(ChiamateChiuseTotali) as ChiamateChiuseTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateChiuseNonSospeseInTempoTotali) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateChiuseNonSospeseFuoriTempoTotali) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateChiuseSospeseTotali) as ChiamateChiuseSospeseTotali"

                                        QueryInterna = " from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "        SIDContratto,"
                                        QueryInterna = QueryInterna & "        DataChiusura,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuse) as ChiamateChiuseTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseNonSospeseInTempo) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseNonSospeseFuoriTempo) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseSospese) as ChiamateChiuseSospeseTotali"
                                        QueryInterna = QueryInterna & "  from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDContratto,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        ' Only closed tickets qualify here. A ticket that is still
                                        ' open is absent from the contract's closing chart, though
                                        ' it can still appear in the assignment chart.
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDContratto, cast(DataChiusura as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDContratto,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDContratto, cast(DataChiusura as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDContratto,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDContratto, cast(DataChiusura as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDContratto,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is not null"
                                        ' Suspended tickets closed within the limit show only
                                        ' in ChiamateChiuseTotali.
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDContratto, cast(DataChiusura as date)) as QueryInterna"
                                        ' One row per organisation, contract and closing day,
                                        ' ready for the key and date filters appended after End
                                        ' Select.
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, SIDContratto, DataChiusura) as QueryEsterna"

                                        If DataInizio <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataInizio.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataInizio.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataInizio.Day, 2)
                                            ' The start bound compares with the closing day key,
                                            ' so it uses midnight and includes its own day.
                                            Filtro = Filtro & " and DataChiusura >= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " 00:00:00' }"
                                        End If
                                        If DataFine <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataFine.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataFine.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataFine.Day, 2)
                                            ParteOraComune = Strings.Right("00" & DataFine.Hour, 2)
                                            ParteMinutiComune = Strings.Right("00" & DataFine.Minute, 2)
                                            ParteSecondiComune = Strings.Right("00" & DataFine.Second, 2)
                                            Filtro = Filtro & " and DataChiusura <= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " " & ParteOraComune & ":" & ParteMinutiComune & ":" & ParteSecondiComune & "' }"
                                        End If
                                End Select

                                ' The organisation is filtered as well as the contract, so only
                                ' rows whose organisation and contract both match the Tag values
                                ' remain.
                                QueryInterna = QueryInterna & " where SIDOrganizzazione = '" & GID.ToString & "'"
                                ' Both key filters apply to the per-day rows of QueryEsterna,
                                ' before Filtro adds the date bounds.
                                QueryInterna = QueryInterna & "   and SIDContratto = '" & GIDContratto.ToString & "'"
                                QueryInterna = QueryInterna & Filtro

                                ' The statement is now complete. The same concatenation closes
                                ' every node branch.
                                QuerySomma = QuerySomma & QueryInterna

                            ' Support group node. Tickets are grouped by organisation, support
                            ' group and day. A ticket belongs to the group stored in its own
                            ' SIDGruppoSupporto.
                            Case TipoNodoAlberoStruttura.GruppoSupporto, TipoNodoAlberoStruttura.GraficoSLA
                                Dim GID As Guid
                                Dim GIDGruppoSupporto As Guid
                                Dim DescrizioneOrganizzazione As String
                                Dim DescrizioneGruppoSupporto As String

                                GID = Nodo.Tag.SIDOrganizzazione
                                GIDGruppoSupporto = Nodo.Tag.SIDGruppoSupporto

                                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDB, GID)
                                ' The group description is looked up with the organisation Guid
                                ' and the group Guid together.
                                DescrizioneGruppoSupporto = ModuliComuni_internal.LeggiDescrizioneGruppoSupporto250(NomeServer, NomeDB, GID, GIDGruppoSupporto)

                                ' Caption: the SLA wording, the lower-cased word for support
                                ' group, and organisation and group joined by "/".
                                TestoFiltroSLA = My.Resources.Livello_del_servizio_per & " " & My.Resources.Gruppo_di_supporto.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneGruppoSupporto

                                Select Case TipoOggettoSLAScelto
                                    Case TipoOggettoSLA.RESPONSE
                                        TestoFiltroServers = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket & ". " & My.Resources.Gruppo_di_supporto & " " & DescrizioneOrganizzazione & "/" & DescrizioneGruppoSupporto

                                        QuerySomma = "Select sum(ChiamateAssegnateTotali) as ChiamateAssegnateTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateAssegnateNonSospeseInTempoTotali) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateAssegnateNonSospeseFuoriTempoTotali) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateAssegnateSospeseTotali) as ChiamateAssegnateSospeseTotali"

                                        ' SIDGruppoSupporto must survive through all three
                                        ' levels for the where clause to use it.
                                        QueryInterna = " from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "        SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "        DataAssegnazione,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnate) as ChiamateAssegnateTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateNonSospeseInTempo) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateNonSospeseFuoriTempo) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateSospese) as ChiamateAssegnateSospeseTotali"
                                        QueryInterna = QueryInterna & "  from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        ' Grouping adds the ticket's support group, so tickets of
                                        ' one organisation in two groups on the same day form two
                                        ' separate rows until the where clause keeps one of them.
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, cast(DataAssegnazione as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        ' None of the arguments passed to FNDateResponseLimit is
                                        ' the support group, so a ticket gets the same in-time or
                                        ' late verdict here as in the organisation and contract
                                        ' charts. Only the set of counted tickets changes.
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, cast(DataAssegnazione as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, cast(DataAssegnazione as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is not null"
                                        ' Suspended tickets assigned within the limit again
                                        ' reach only the total.
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, cast(DataAssegnazione as date)) as QueryInterna"
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, SIDGruppoSupporto, DataAssegnazione) as QueryEsterna"

                                        If DataInizio <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataInizio.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataInizio.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataInizio.Day, 2)
                                            ' The start bound compares against the day key, so it
                                            ' uses midnight and keeps its own day.
                                            Filtro = Filtro & " and DataAssegnazione >= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " 00:00:00' }"
                                        End If
                                        If DataFine <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataFine.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataFine.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataFine.Day, 2)
                                            ParteOraComune = Strings.Right("00" & DataFine.Hour, 2)
                                            ParteMinutiComune = Strings.Right("00" & DataFine.Minute, 2)
                                            ParteSecondiComune = Strings.Right("00" & DataFine.Second, 2)
                                            Filtro = Filtro & " and DataAssegnazione <= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " " & ParteOraComune & ":" & ParteMinutiComune & ":" & ParteSecondiComune & "' }"
                                        End If
                                    Case TipoOggettoSLA.FIX
                                        TestoFiltroServers = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket & ". " & My.Resources.Gruppo_di_supporto & " " & DescrizioneOrganizzazione & "/" & DescrizioneGruppoSupporto

                                        QuerySomma = "Select sum(ChiamateChiuseTotali) as ChiamateChiuseTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateChiuseNonSospeseInTempoTotali) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateChiuseNonSospeseFuoriTempoTotali) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateChiuseSospeseTotali) as ChiamateChiuseSospeseTotali"

                                        QueryInterna = " from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "        SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "        DataChiusura,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuse) as ChiamateChiuseTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseNonSospeseInTempo) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseNonSospeseFuoriTempo) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseSospese) as ChiamateChiuseSospeseTotali"
                                        QueryInterna = QueryInterna & "  from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        ' Closing counterpart of the group grouping above. A
                                        ' ticket's closing is credited to the group stored on the
                                        ' ticket.
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, cast(DataChiusura as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        ' The group is not an argument of FNDateFixLimit either,
                                        ' so the closing verdict does not depend on which node
                                        ' view is chosen.
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, cast(DataChiusura as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, cast(DataChiusura as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is not null"
                                        ' Suspended tickets closed within the limit again
                                        ' reach only the total.
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, cast(DataChiusura as date)) as QueryInterna"
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, SIDGruppoSupporto, DataChiusura) as QueryEsterna"

                                        If DataInizio <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataInizio.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataInizio.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataInizio.Day, 2)
                                            Filtro = Filtro & " and DataChiusura >= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " 00:00:00' }"
                                        End If
                                        If DataFine <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataFine.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataFine.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataFine.Day, 2)
                                            ParteOraComune = Strings.Right("00" & DataFine.Hour, 2)
                                            ParteMinutiComune = Strings.Right("00" & DataFine.Minute, 2)
                                            ParteSecondiComune = Strings.Right("00" & DataFine.Second, 2)
                                            Filtro = Filtro & " and DataChiusura <= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " " & ParteOraComune & ":" & ParteMinutiComune & ":" & ParteSecondiComune & "' }"
                                        End If
                                End Select

                                ' In the statement text the union branches carry no key condition.
                                ' Only this outer where clause limits the organisation and the
                                ' group.
                                QueryInterna = QueryInterna & " where SIDOrganizzazione = '" & GID.ToString & "'"
                                ' The group filter is applied to the grouped rows, together
                                ' with the organisation filter above it.
                                QueryInterna = QueryInterna & "   and SIDGruppoSupporto = '" & GIDGruppoSupporto.ToString & "'"
                                QueryInterna = QueryInterna & Filtro

                                QuerySomma = QuerySomma & QueryInterna

                            ' Operator node. Tickets are grouped by their assigned account and
                            ' then joined to GruppiSupportoOperatori to link that account to
                            ' the node's SIDOperatore.
                            Case TipoNodoAlberoStruttura.Operatore, TipoNodoAlberoStruttura.GraficoSOLOperatore
                                Dim GID As Guid
                                Dim GIDGruppoSupporto As Guid
                                Dim GIDOperatore As Guid
                                Dim DescrizioneOrganizzazione As String
                                Dim DescrizioneGruppoSupporto As String
                                Dim DescrizioneOperatore As String

                                ' The operator node reads three Guids. Both SIDGruppoSupporto and
                                ' SIDOperatore reach the query, unlike in the Tecnico branch.
                                GID = Nodo.Tag.SIDOrganizzazione
                                GIDGruppoSupporto = Nodo.Tag.SIDGruppoSupporto
                                GIDOperatore = Nodo.Tag.SIDOperatore

                                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDB, GID)

                                DescrizioneGruppoSupporto = ModuliComuni_internal.LeggiDescrizioneGruppoSupporto250(NomeServer, NomeDB, GID, GIDGruppoSupporto)
                                ' The operator description is read in the context of its
                                ' support group.
                                DescrizioneOperatore = ModuliComuni_internal.LeggiDescrizioneOperatore250(NomeServer, NomeDB, GID, GIDGruppoSupporto, GIDOperatore)

                                ' The caption lists organisation, group and operator, separated by
                                ' "/".
                                TestoFiltroSLA = My.Resources.Livello_del_servizio_per & " " & My.Resources.Operatore.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneGruppoSupporto & "/" & DescrizioneOperatore

                                Select Case TipoOggettoSLAScelto
                                    Case TipoOggettoSLA.RESPONSE
                                        TestoFiltroServers = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket & ". " & My.Resources.Operatore & " " & DescrizioneOrganizzazione & "/" & DescrizioneGruppoSupporto & "/" & DescrizioneOperatore

                                        QuerySomma = "Select sum(ChiamateAssegnateTotali) as ChiamateAssegnateTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateAssegnateNonSospeseInTempoTotali) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateAssegnateNonSospeseFuoriTempoTotali) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateAssegnateSospeseTotali) as ChiamateAssegnateSospeseTotali"

                                        ' The middle level keeps SIDGruppoSupporto and
                                        ' SIDOperatoreNT as keys, so the join below can match on
                                        ' both.
                                        QueryInterna = " from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "        SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "        SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "        DataAssegnazione,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnate) as ChiamateAssegnateTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateNonSospeseInTempo) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateNonSospeseFuoriTempo) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateSospese) as ChiamateAssegnateSospeseTotali"
                                        QueryInterna = QueryInterna & "  from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        ' SIDOperatoreAssegnato is renamed SIDOperatoreNT so
                                        ' the middle level and the join can match it by that
                                        ' name against GruppiSupportoOperatori.SIDOperatoreNT.
                                        QueryInterna = QueryInterna & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        ' The group by names the original column, because the
                                        ' SIDOperatoreNT alias is not accepted there.
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataAssegnazione as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        ' In the operator views the verdict still comes from the
                                        ' ticket's organisation, contract, coverage, priority,
                                        ' hardware and opening time. The assigned account plays no
                                        ' part in the limit.
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataAssegnazione as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataAssegnazione as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is not null"
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataAssegnazione as date)) as QueryInterna"
                                        ' Gives one row per organisation, ticket support
                                        ' group, assigned account and day. The group column is
                                        ' kept here so the where clause below can filter on
                                        ' it.
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT, DataAssegnazione) as QueryEsterna"
                                        ' This is an inner join. A ticket whose assigned
                                        ' account has no GruppiSupportoOperatori row for the
                                        ' same organisation and group drops out of every
                                        ' column, total included; the group keeps each row
                                        ' from repeating once per membership. A ticket with
                                        ' no assigned account never matches either.
                                        QueryInterna = QueryInterna & " inner join GruppiSupportoOperatori"
                                        ' All three join columns must match. Worked example: an
                                        ' account belongs to groups A and B. A day row of 2
                                        ' tickets recorded under group A matches only the A
                                        ' membership, so it adds 2, not 4.
                                        QueryInterna = QueryInterna & "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                                        QueryInterna = QueryInterna & "   and QueryEsterna.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                                        QueryInterna = QueryInterna & "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"

                                        If DataInizio <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataInizio.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataInizio.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataInizio.Day, 2)
                                            ' The start bound compares against the day key of
                                            ' QueryEsterna, so the start-of-day rule of the
                                            ' other cases applies here too.
                                            Filtro = Filtro & " and DataAssegnazione >= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " 00:00:00' }"
                                        End If
                                        If DataFine <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataFine.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataFine.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataFine.Day, 2)
                                            ParteOraComune = Strings.Right("00" & DataFine.Hour, 2)
                                            ParteMinutiComune = Strings.Right("00" & DataFine.Minute, 2)
                                            ParteSecondiComune = Strings.Right("00" & DataFine.Second, 2)
                                            Filtro = Filtro & " and DataAssegnazione <= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " " & ParteOraComune & ":" & ParteMinutiComune & ":" & ParteSecondiComune & "' }"
                                        End If
                                    Case TipoOggettoSLA.FIX
                                        TestoFiltroServers = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket & ". " & My.Resources.Operatore & " " & DescrizioneOrganizzazione & "/" & DescrizioneGruppoSupporto & "/" & DescrizioneOperatore

                                        QuerySomma = "Select sum(ChiamateChiuseTotali) as ChiamateChiuseTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateChiuseNonSospeseInTempoTotali) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateChiuseNonSospeseFuoriTempoTotali) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateChiuseSospeseTotali) as ChiamateChiuseSospeseTotali"

                                        QueryInterna = " from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "        SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "        SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "        DataChiusura,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuse) as ChiamateChiuseTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseNonSospeseInTempo) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseNonSospeseFuoriTempo) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseSospese) as ChiamateChiuseSospeseTotali"
                                        QueryInterna = QueryInterna & "  from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        ' The closing case renames the account the same way, so
                                        ' each closed ticket is also credited to the account in
                                        ' SIDOperatoreAssegnato.
                                        QueryInterna = QueryInterna & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is not null"
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)) as QueryInterna"
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT, DataChiusura) as QueryEsterna"
                                        ' Same inner join as the assignment branch: closures
                                        ' whose assigned account has no matching
                                        ' GruppiSupportoOperatori row in the ticket's group
                                        ' are not counted.
                                        QueryInterna = QueryInterna & " inner join GruppiSupportoOperatori"
                                        QueryInterna = QueryInterna & "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                                        QueryInterna = QueryInterna & "   and QueryEsterna.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                                        QueryInterna = QueryInterna & "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"

                                        If DataInizio <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataInizio.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataInizio.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataInizio.Day, 2)
                                            Filtro = Filtro & " and DataChiusura >= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " 00:00:00' }"
                                        End If
                                        If DataFine <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataFine.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataFine.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataFine.Day, 2)
                                            ParteOraComune = Strings.Right("00" & DataFine.Hour, 2)
                                            ParteMinutiComune = Strings.Right("00" & DataFine.Minute, 2)
                                            ParteSecondiComune = Strings.Right("00" & DataFine.Second, 2)
                                            Filtro = Filtro & " and DataChiusura <= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " " & ParteOraComune & ":" & ParteMinutiComune & ":" & ParteSecondiComune & "' }"
                                        End If
                                End Select

                                ' Qualified with QueryEsterna because, after the join,
                                ' GruppiSupportoOperatori also has SIDOrganizzazione, and an
                                ' unqualified name would be ambiguous.
                                QueryInterna = QueryInterna & " where QueryEsterna.SIDOrganizzazione = '" & GID.ToString & "'"
                                ' This is the support group stored on the ticket, not the one
                                ' in GruppiSupportoOperatori. Only tickets recorded under the
                                ' node's group are counted.
                                QueryInterna = QueryInterna & "   and QueryEsterna.SIDGruppoSupporto = '" & GIDGruppoSupporto.ToString & "'"
                                ' The node's operator is matched through the joined table,
                                ' because the ticket rows carry the assigned account as
                                ' SIDOperatoreNT, not SIDOperatore.
                                QueryInterna = QueryInterna & "   and GruppiSupportoOperatori.SIDOperatore = '" & GIDOperatore.ToString & "'"
                                ' Filtro names DataAssegnazione or DataChiusura with no table
                                ' prefix. After the join, the name refers to QueryEsterna's day
                                ' key; a column of the same name in GruppiSupportoOperatori would
                                ' make it ambiguous.
                                QueryInterna = QueryInterna & Filtro

                                QuerySomma = QuerySomma & QueryInterna

                            ' Tecnico node. It builds the same queries as the operator node
                            ' but without a support-group filter, so all of the operator's
                            ' tickets in the organisation are counted, whatever their group.
                            Case TipoNodoAlberoStruttura.Tecnico
                                ' This branch declares a group Guid but no group description,
                                ' because the caption leaves the group out.
                                Dim GID As Guid
                                Dim GIDGruppoSupporto As Guid
                                Dim GIDOperatore As Guid
                                Dim DescrizioneOrganizzazione As String
                                Dim DescrizioneOperatore As String

                                GID = Nodo.Tag.SIDOrganizzazione
                                ' GIDGruppoSupporto is used only to look up the operator's
                                ' description; it never reaches the query.
                                GIDGruppoSupporto = Nodo.Tag.SIDGruppoSupporto
                                GIDOperatore = Nodo.Tag.SIDOperatore

                                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDB, GID)
                                ' Called with the group Guid from the Tag, so the operator's
                                ' description is looked up for that group even though the counts
                                ' span every group.
                                DescrizioneOperatore = ModuliComuni_internal.LeggiDescrizioneOperatore250(NomeServer, NomeDB, GID, GIDGruppoSupporto, GIDOperatore)

                                ' Uses the Operatore wording and leaves the group out of the
                                ' text, matching a query that spans all groups.
                                TestoFiltroSLA = My.Resources.Livello_del_servizio_per & " " & My.Resources.Operatore.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneOperatore

                                Select Case TipoOggettoSLAScelto
                                    Case TipoOggettoSLA.RESPONSE
                                        TestoFiltroServers = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket & ". " & My.Resources.Operatore & " " & DescrizioneOrganizzazione & "/" & DescrizioneOperatore

                                        QuerySomma = "Select sum(ChiamateAssegnateTotali) as ChiamateAssegnateTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateAssegnateNonSospeseInTempoTotali) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateAssegnateNonSospeseFuoriTempoTotali) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateAssegnateSospeseTotali) as ChiamateAssegnateSospeseTotali"

                                        ' SIDGruppoSupporto is still selected and grouped here
                                        ' although no filter uses it. The middle level therefore
                                        ' gives one row per group, and the outer sum adds them
                                        ' together. Worked example: 3 tickets under group A and 2
                                        ' under group B on one day give rows of 3 and 2, summed to
                                        ' 5.
                                        QueryInterna = " from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "        SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "        SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "        DataAssegnazione,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnate) as ChiamateAssegnateTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateNonSospeseInTempo) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateNonSospeseFuoriTempo) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateSospese) as ChiamateAssegnateSospeseTotali"
                                        QueryInterna = QueryInterna & "  from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataAssegnazione as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataAssegnazione as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataAssegnazione as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is not null"
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataAssegnazione as date)) as QueryInterna"
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT, DataAssegnazione) as QueryEsterna"
                                        ' The distinct subquery drops SIDGruppoSupporto, so an
                                        ' account that belongs to several groups joins only once
                                        ' for each organisation and operator. Worked example: an
                                        ' account in 3 groups with a day row of 4 tickets would
                                        ' match 3 membership rows and sum to 12; after distinct it
                                        ' matches one row and sums to 4.
                                        QueryInterna = QueryInterna & " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT, SIDOperatore from GruppiSupportoOperatori) as GruppiSupportoOperatori"
                                        ' Only organisation and account are matched, so the
                                        ' ticket's group plays no part in the join.
                                        QueryInterna = QueryInterna & "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                                        QueryInterna = QueryInterna & "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"

                                        If DataInizio <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataInizio.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataInizio.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataInizio.Day, 2)
                                            Filtro = Filtro & " and DataAssegnazione >= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " 00:00:00' }"
                                        End If
                                        If DataFine <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataFine.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataFine.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataFine.Day, 2)
                                            ParteOraComune = Strings.Right("00" & DataFine.Hour, 2)
                                            ParteMinutiComune = Strings.Right("00" & DataFine.Minute, 2)
                                            ParteSecondiComune = Strings.Right("00" & DataFine.Second, 2)
                                            Filtro = Filtro & " and DataAssegnazione <= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " " & ParteOraComune & ":" & ParteMinutiComune & ":" & ParteSecondiComune & "' }"
                                        End If
                                    Case TipoOggettoSLA.FIX
                                        TestoFiltroServers = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket & ". " & My.Resources.Operatore & " " & DescrizioneOrganizzazione & "/" & DescrizioneOperatore

                                        QuerySomma = "Select sum(ChiamateChiuseTotali) as ChiamateChiuseTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateChiuseNonSospeseInTempoTotali) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateChiuseNonSospeseFuoriTempoTotali) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        QuerySomma = QuerySomma & " sum(ChiamateChiuseSospeseTotali) as ChiamateChiuseSospeseTotali"

                                        ' The closing query carries the group through the middle
                                        ' level just as the assignment query of this branch does.
                                        ' The group drops out only at the join.
                                        QueryInterna = " from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "        SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "        SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "        DataChiusura,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuse) as ChiamateChiuseTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseNonSospeseInTempo) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseNonSospeseFuoriTempo) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseSospese) as ChiamateChiuseSospeseTotali"
                                        QueryInterna = QueryInterna & "  from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        QueryInterna = QueryInterna & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataChiusura is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is not null"
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)) as QueryInterna"
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT, DataChiusura) as QueryEsterna"
                                        ' The closing case uses the same distinct join for the
                                        ' same reason: without it, each closing would be counted
                                        ' once for every group membership of the account.
                                        QueryInterna = QueryInterna & " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT, SIDOperatore from GruppiSupportoOperatori) as GruppiSupportoOperatori"
                                        QueryInterna = QueryInterna & "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                                        QueryInterna = QueryInterna & "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"

                                        If DataInizio <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataInizio.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataInizio.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataInizio.Day, 2)
                                            Filtro = Filtro & " and DataChiusura >= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " 00:00:00' }"
                                        End If
                                        If DataFine <> DATA_DUMMY Then
                                            ParteAnnoComune = Strings.Right("0000" & DataFine.Year, 4)
                                            ParteMeseComune = Strings.Right("00" & DataFine.Month, 2)
                                            ParteGiornoComune = Strings.Right("00" & DataFine.Day, 2)
                                            ParteOraComune = Strings.Right("00" & DataFine.Hour, 2)
                                            ParteMinutiComune = Strings.Right("00" & DataFine.Minute, 2)
                                            ParteSecondiComune = Strings.Right("00" & DataFine.Second, 2)
                                            Filtro = Filtro & " and DataChiusura <= { ts '" & ParteAnnoComune & "-" & ParteMeseComune & "-" & ParteGiornoComune & " " & ParteOraComune & ":" & ParteMinutiComune & ":" & ParteSecondiComune & "' }"
                                        End If
                                End Select

                                ' Only organisation and operator are filtered here. The
                                ' operator case also restricts QueryEsterna.SIDGruppoSupporto,
                                ' so this node counts the operator's tickets across all
                                ' support groups of the organisation.
                                QueryInterna = QueryInterna & " where QueryEsterna.SIDOrganizzazione = '" & GID.ToString & "'"
                                ' The operator is filtered through the joined table. If one
                                ' account maps to several SIDOperatore values, each mapping gives
                                ' its own joined row, and this condition keeps only the node's
                                ' operator.
                                QueryInterna = QueryInterna & "   and GruppiSupportoOperatori.SIDOperatore = '" & GIDOperatore.ToString & "'"
                                QueryInterna = QueryInterna & Filtro

                                QuerySomma = QuerySomma & QueryInterna
                        End Select

                        ' The caption depends only on whether each bound was chosen; it has no
                        ' effect on the query.
                        If DataInizio <> DATA_DUMMY Then
                            ' DataInizio is turned into text by the VB string conversion, so
                            ' the caption follows the client's regional format, unlike the ts
                            ' literal in the query.
                            TestoFiltroDate = My.Resources.Dati_a_partire_dal & " " & DataInizio
                            ' Reached only when a start bound exists. The caption then reads from
                            ' the start date up to the end date.
                            If DataFine <> DATA_DUMMY Then
                                ' Concatenating a Date uses VB's string conversion, which leaves
                                ' out the time at midnight and shows it otherwise. An end bound at
                                ' 14:00 therefore appears with its time, even though the query
                                ' counts its whole day.
                                TestoFiltroDate = TestoFiltroDate & " " & My.Resources.Fino_a.ToLower & " " & DataFine & "."
                            Else
                                ' With no end bound, the query has no upper limit at all.
                                ' Today's date is shown only so the caption reads as a closed
                                ' range; tickets dated after today would still be counted.
                                TestoFiltroDate = TestoFiltroDate & " " & My.Resources.Fino_a.ToLower & " " & Date.Today & "."
                            End If
                        Else
                            ' With no start bound, the caption uses the "data up to" wording,
                            ' matching a query that has no lower limit.
                            If DataFine <> DATA_DUMMY Then
                                TestoFiltroDate = My.Resources.Dati_fino_a & " " & DataFine & "."
                            Else
                                ' With neither bound chosen, the query covers all of
                                ' StoricoChiamate, and the caption only mentions today.
                                TestoFiltroDate = My.Resources.Dati_fino_a & " " & Date.Today & "."
                            End If
                        End If

                        ' TestoFiltroServers ends up as the SLA description, the node and the
                        ' date range. TestoFiltroDate is also passed on separately.
                        TestoFiltroServers = TestoFiltroServers & ". " & TestoFiltroDate

                        ' The query is not run here. The handler receives the server, the
                        ' database, the connection timeout and the finished SQL, together with
                        ' the three caption texts, ValoreSLA and the SLA type to chart.
                        RaiseEvent RichiestaQueryGraficoSLATicket(NomeServer, NomeDB, ConnectionTimeOut_internal, QuerySomma, TestoFiltroSLA, TestoFiltroServers, TestoFiltroDate, ValoreSLA, TipoOggettoSLAScelto)
                    End If
                End If
            End If
        End If
        ' No branch returns early, so every normal path, cancelled prompts included, reaches both
        ' disposal calls. An exception thrown above leaves the method before them.
        FinestraInserimentoData.Dispose()
        ' The SLA dialog is disposed even when it was never shown.
        FinestraSceltaFraTempi.Dispose()
    End Sub

#End Region

End Class

' Builds an SLA summary query for the tree node selected in Albero and hands it to whatever
' handles the RichiestaQueryGraficoSLATicket event, which runs the query and draws the chart. The
' single method reads server, database, version and key identifiers from the node's late-bound
' Tag. It then asks for a confirmation, a start bound, an end bound and an SLA measure, in that
' order. The node type decides which key columns are carried through a three-level aggregation
' over StoricoChiamate. The measure decides whether assignment or closure dates and limits are
' used. Captions for the title, the no-data case and the date range are built alongside the query
' and travel in the same event.
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Variabili private"

#End Region

#Region "Subroutine di servizio"
    ''' <summary>
    ''' Asks for confirmation, a start date, an end date and the SLA measure. It then builds one
    ''' summary query for the node selected in Albero and raises RichiestaQueryGraficoSLATicket with
    ''' the query and its captions. Every cancelled step ends the method silently.
    ''' </summary>
    Private Sub MostraGraficoSLAChiamate300()
        ' Both dialog forms are created before anything is asked and are disposed together after
        ' the nested Ifs close. Because of that layout, a cancellation at any of the four prompts
        ' still falls through to the Dispose calls instead of returning early. Inserisci serves
        ' both the start and the end prompt, so any state it keeps between the two
        ' ShowDialogConDati calls is shared by them.
        Dim Inserisci As New FormInserimentoData
        ' ServerNT and DataBaseNT are filled from the node's Tag. They are used in two places:
        ' every name lookup for the captions, and the event arguments, where they are passed
        ' unchanged. The query therefore runs against the same database that supplied the node and
        ' its names.
        Dim ServerNT As String = ""
        Dim DataBaseNT As String = ""
        ' VersioneNT is read from the Tag only so it can be passed to the SLA measure dialog. The
        ' query text built below does not depend on it, so a change of database version can only
        ' affect which measure or time reference the dialog returns.
        Dim VersioneNT As Version
        ' Ritorno2 takes the measure returned by the SLA dialog. Zero stops the method before any
        ' query is built. The assignment value selects the Assegnate column set and the closure
        ' value selects the Chiuse column set. The same value is forwarded in the event next to a
        ' query whose column names depend on it.
        Dim Ritorno2 As StoredProcedures.TipoOggettoSLA
        ' Inserisci1 is the SLA measure dialog. It is shown only after both date prompts have been
        ' confirmed, so cancelling a date never opens it. It is still disposed at the end whether
        ' or not it was shown.
        Dim Inserisci1 As New FormSceltaFraTempiPerGraficoSLA
        ' DataScelta holds the end bound and DataScelta1 the start bound, which is the reverse of
        ' the order in which they are asked. Each keeps DATA_DUMMY when the user leaves it unset.
        ' Every later use, for the SQL conditions and for the captions, tests against DATA_DUMMY
        ' first, so the sentinel value never appears inside a query.
        Dim DataScelta As DateTime
        Dim DataScelta1 As DateTime
        ' Anno through Secondi are scratch strings for the timestamp literals. Each date block
        ' writes every part it uses before it reads them. The start block writes year, month and
        ' day, and the end block writes all six parts. Values from the start bound therefore never
        ' leak into the end bound even though both share these variables.
        Dim Anno As String = ""
        Dim Mese As String = ""
        Dim Giorno As String = ""
        Dim Ora As String = ""
        Dim Minuti As String = ""
        Dim Secondi As String = ""
        ' QueryInterna collects everything that follows the outer select list: the nested derived
        ' tables, the join on operator nodes, the key conditions and the date conditions. Each
        ' node branch appends it to Query as its last step, so Query reads as select list plus
        ' QueryInterna.
        Dim QueryInterna As String = ""
        ' The TreeNode created here is replaced by Albero.SelectedNode before it is read, so only
        ' the selected node's Tag feeds the query.
        Dim UltimoNodoSelezionato As TreeNode = New TreeNode
        ' TipoNodoAlbero decides which key columns the query carries and filters on. The five
        ' handled node types use the organisation alone, the organisation and contract, the
        ' organisation and support group, or the organisation with an operator, either under a
        ' group or across all groups.
        Dim TipoNodoAlbero As TipoNodoAlberoStruttura = Nothing
        Dim Query As String = ""
        ' WhereData collects zero, one or two date conditions, and each begins with " and ". It
        ' can be appended directly because every node branch first writes a where clause with at
        ' least the organisation condition. A bare " and ..." would be invalid SQL if it followed
        ' no where clause.
        Dim WhereData As String = ""
        ' Descrizione becomes the chart title in the event. It names the level of the node, in
        ' lower case, followed by the path of names: one name for an organisation, two for a
        ' contract, group or operator across groups, and three for an operator under a group.
        Dim Descrizione As String = ""
        ' The four Guid variables take key values from the Tag. Only the keys that the selected
        ' node type needs are assigned. Each one that is assigned is written into the SQL text
        ' through ToString, inside single quotes, and compared with the matching key column of the
        ' derived table.
        Dim Organizzazione1 As Guid
        Dim Contratto1 As Guid
        Dim GruppoSupporto1 As Guid
        Dim Operatore1 As Guid
        ' DescrizioneDiretta is the readable date range. It is built only after the query, from
        ' the same DataScelta1 and DataScelta values. It is sent in the event on its own and is
        ' also appended to NonDisponibile.
        Dim DescrizioneDiretta As String = ""
        ' NonDisponibile is the text passed in the event for the case where there is nothing to
        ' chart. Each measure block in each node branch sets its first part, naming the measure
        ' and the node path. The range text is appended once, after the node switch.
        Dim NonDisponibile As String = ""
        ' RiferimentoTempo starts at zero, because Nothing for a Single is 0, and keeps that value
        ' unless the SLA dialog changes it.
        Dim RiferimentoTempo As Single = Nothing

        ' A node must be selected. With no selection, SelectedNode is Nothing and the next line
        ' throws.
        UltimoNodoSelezionato = Albero.SelectedNode
        ' Tag is read late-bound. Its object must expose TipoNodo, NomeServer, NomeDataBase and
        ' VersioneDataBase, otherwise a missing-member error is raised at run time.
        TipoNodoAlbero = UltimoNodoSelezionato.Tag.TipoNodo
        ' The server and database names are read before the confirmation box, so a Tag without
        ' these members fails before the user is asked anything. Once read, the same pair is
        ' reused for every lookup and for the event.
        ServerNT = UltimoNodoSelezionato.Tag.NomeServer
        DataBaseNT = UltimoNodoSelezionato.Tag.NomeDataBase
        ' The late-bound assignment converts whatever VersioneDataBase holds to System.Version.
        ' The value is used only by the SLA dialog.
        VersioneNT = UltimoNodoSelezionato.Tag.VersioneDataBase

        ' Only Yes continues. Any other answer leaves the method without asking for dates and
        ' without raising the event.
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' DATA_DUMMY is the sentinel for "no bound". The dialog starts from it, and if the
            ' value is still DATA_DUMMY afterwards, no date condition is added for that side.
            DataScelta1 = DATA_DUMMY
            ' If this dialog is cancelled, nothing further happens and no event is raised. The
            ' same form instance is reused for the end date.
            If Inserisci.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataScelta1) Then
                ' The end bound is reset to the sentinel just before its prompt. This gives the
                ' second dialog an unset starting value even though the same form instance has
                ' just returned the start bound.
                DataScelta = DATA_DUMMY
                ' Cancelling the end date also abandons the whole request, even after a start date
                ' has been chosen.
                If Inserisci.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataScelta) Then
                    ' The dialog receives the database version and may set RiferimentoTempo. The
                    ' value is passed on unchanged in the event.
                    Ritorno2 = Inserisci1.ShowDialogConDati(VersioneNT, RiferimentoTempo)
                    ' A zero result stops here without raising the event. Any other value
                    ' continues, but only Chiamata and FineTicket build a query below.
                    If Ritorno2 <> 0 Then
                        ' Node types other than the five listed fall through, and Query stays
                        ' empty. The event is still raised, with an empty query.
                        Select Case TipoNodoAlbero
                            ' Organisation level. Every derived table carries only
                            ' SIDOrganizzazione and the day, so the outer where can keep one
                            ' organisation. The totals then cover every contract, group and
                            ' operator of that organisation.
                            Case TipoNodoAlberoStruttura.ListaNodiOrganizzazione
                                ' The name variables are declared inside each Case, so each node
                                ' branch has its own copies. They feed only Descrizione and
                                ' NonDisponibile, never the SQL text.
                                Dim NomeOrganizzazione As String

                                ' The late-bound Tag value is converted to Guid when it is
                                ' assigned. The node's Tag must carry SIDOrganizzazione for every
                                ' node type handled here.
                                Organizzazione1 = UltimoNodoSelezionato.Tag.SIDOrganizzazione
                                ' The name is used only for the captions. The query itself filters
                                ' on Organizzazione1.
                                NomeOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(ServerNT, DataBaseNT, Organizzazione1)
                                ' Descrizione is the chart title. It names the level and the
                                ' organisation but not the measure, which goes into NonDisponibile
                                ' instead.
                                Descrizione = My.Resources.Livello_del_servizio_per & " " & My.Resources.Organizzazione.ToLower & " " & NomeOrganizzazione

                                ' The measure is chosen inside each node branch, so every pair of
                                ' node type and measure has its own complete query text, ten
                                ' blocks in all. A change to the aggregation, such as a new column
                                ' or another branch, has to be made in all ten blocks to keep the
                                ' levels consistent.
                                Select Case Ritorno2
                                    ' The assignment measure takes each ticket's day from
                                    ' DataAssegnazione and its limit from dbo.FNDateResponseLimit.
                                    ' The four result columns are the total assigned, the
                                    ' non-suspended on-time count, the non-suspended late count
                                    ' and the suspended late count.
                                    Case TipoOggettoSLA.RESPONSE
                                        ' NonDisponibile starts as the measure name plus the node.
                                        ' The date range text is added to it after the query has
                                        ' been built.
                                        NonDisponibile = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket & ". " & My.Resources.Organizzazione & " " & NomeOrganizzazione
                                        ' The outer select has no group by, so it always returns
                                        ' exactly one row. When no ticket matches the filters,
                                        ' that row holds NULL in all four columns, not zeros, and
                                        ' the consumer of the event receives those NULLs.
                                        Query = "Select sum(ChiamateAssegnateTotali) as ChiamateAssegnateTotali,"
                                        ' Each outer column sums one middle-level total over every
                                        ' row left after the key and date conditions. For example,
                                        ' if the organisation has two days in range with 4 and 3
                                        ' on-time assignments,
                                        ' ChiamateAssegnateNonSospeseInTempoTotali comes out as 7.
                                        Query = Query & " sum(ChiamateAssegnateNonSospeseInTempoTotali) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query = Query & " sum(ChiamateAssegnateNonSospeseFuoriTempoTotali) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query = Query & " sum(ChiamateAssegnateSospeseTotali) as ChiamateAssegnateSospeseTotali"
                                        ' There are two levels of grouping. The innermost branches
                                        ' each count tickets per key and per day. The middle
                                        ' select adds the four branch rows for the same key and
                                        ' day back into one row. The outer Query then sums every
                                        ' remaining row into a single row of totals.
                                        QueryInterna = " from (select SIDOrganizzazione,"
                                        ' The middle select keeps the key and the day and adds up
                                        ' the four branch rows for them. For example, if a day has
                                        ' 3 assigned tickets, 2 on time and 1 late, the branches
                                        ' give (3,0,0,0), (0,2,0,0) and (0,0,1,0), and the middle
                                        ' level turns them into (3,2,1,0).
                                        QueryInterna = QueryInterna & "        DataAssegnazione,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnate) as ChiamateAssegnateTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateNonSospeseInTempo) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateNonSospeseFuoriTempo) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateSospese) as ChiamateAssegnateSospeseTotali"
                                        ' First branch. It counts every ticket with an assignment
                                        ' date, whatever its suspension or limit. It is the only
                                        ' branch that writes the first column, so that column is
                                        ' the total against which the other three are read.
                                        QueryInterna = QueryInterna & "  from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnate,"
                                        ' The zero literals keep the four branches compatible for
                                        ' the union. Each branch must return the same number of
                                        ' columns in the same order, and each places its own count
                                        ' in exactly one of the four measure positions.
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        ' Rows without DataAssegnazione are excluded in every
                                        ' branch. An unassigned ticket therefore appears in no
                                        ' column, not even the total.
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        ' The cast expression is repeated in the group by because
                                        ' a select alias cannot be used in a group by of the same
                                        ' query. Grouping by the raw DataAssegnazione would give
                                        ' one row per distinct timestamp and would break the
                                        ' per-day date filter semantics described below.
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, cast(DataAssegnazione as date)"
                                        ' UNION rather than UNION ALL drops nothing here, and it
                                        ' must not. Inside one branch, rows are already unique per
                                        ' key and day. Across branches, each row has its count,
                                        ' which is at least 1, in a different column and zeros
                                        ' elsewhere, so no two rows from different branches can be
                                        ' equal. If a branch ever emits a second nonzero column,
                                        ' identical rows could collapse silently.
                                        QueryInterna = QueryInterna & "      union"
                                        ' Second branch. It keeps non-suspended tickets whose
                                        ' limit is not earlier than the assignment time and counts
                                        ' them per organisation and day.
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        ' The DataSospensione null test splits the rows into
                                        ' non-suspended, which this branch and the next one cover,
                                        ' and suspended, which only the fourth branch covers. No
                                        ' ticket can land in both the on-time and the late column:
                                        ' for a non-NULL limit, >= and < are exact complements.
                                        QueryInterna = QueryInterna & "          and DataSospensione is null"
                                        ' A limit of exactly DataAssegnazione counts as on time
                                        ' because of >=. If FNDateResponseLimit returns NULL, both
                                        ' this test and the late test below are unknown, so the
                                        ' ticket is counted in neither. It only reaches the total
                                        ' from the first branch.
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        ' The limit is compared with the full DataAssegnazione
                                        ' timestamp in the where clause, before the date cast in
                                        ' the select list takes effect. On time and late are
                                        ' therefore decided to the second, even though the counts
                                        ' are then grouped by day.
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, cast(DataAssegnazione as date)"
                                        ' Third branch. It keeps the same non-suspended rows as
                                        ' the second branch but applies the strict opposite
                                        ' comparison.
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
                                        ' The limit function takes the ticket's contract,
                                        ' coverage, priority, hardware and opening time as
                                        ' arguments. The limit can therefore differ from ticket to
                                        ' ticket even at organisation level, where the query does
                                        ' not filter on any of these columns.
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, cast(DataAssegnazione as date)"
                                        QueryInterna = QueryInterna & "      union"
                                        ' Fourth branch. It applies the late test of the third
                                        ' branch to suspended tickets only, so its column counts
                                        ' suspended tickets assigned after their limit.
                                        QueryInterna = QueryInterna & "        select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        ' Suspended tickets are counted here only when the limit
                                        ' is before DataAssegnazione. A suspended ticket assigned
                                        ' within its limit falls into none of the three detail
                                        ' columns and appears only in the total. So
                                        ' ChiamateAssegnateTotali can exceed the sum of the other
                                        ' three. For example, 10 assigned, 6 on time, 2 late and 1
                                        ' suspended-late leaves 1 counted only in the total.
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        QueryInterna = QueryInterna & "          and DataSospensione is not null"
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
                                        ' SQL Server requires every derived table to have an
                                        ' alias. The alias QueryInterna inside the SQL only meets
                                        ' that requirement and is not referenced elsewhere in the
                                        ' statement. It has no link to the VB variable of the same
                                        ' name.
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, cast(DataAssegnazione as date)) as QueryInterna"
                                        ' The middle group by must list the same key columns as
                                        ' the inner branches. If a key is left out, rows for
                                        ' different contracts, groups or operators would be summed
                                        ' together before the outer filter could separate them.
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, DataAssegnazione) as QueryEsterna"

                                        ' The start condition is added only when a start bound was
                                        ' chosen. With neither bound chosen, WhereData stays empty
                                        ' and the query covers every assigned ticket of the
                                        ' organisation in StoricoChiamate.
                                        If DataScelta1 <> DATA_DUMMY Then
                                            ' Each part is left-padded and then cut to a fixed
                                            ' width. Month 3 becomes "03" and year 987 becomes
                                            ' "0987", so the literal always has the shape
                                            ' yyyy-mm-dd, followed here by midnight.
                                            Anno = Strings.Right("0000" & DataScelta1.Year, 4)
                                            ' Month and day are padded the same way, so month 11
                                            ' stays "11" and day 5 becomes "05".
                                            Mese = Strings.Right("00" & DataScelta1.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta1.Day, 2)
                                            ' The chosen start day is compared with
                                            ' DataAssegnazione in QueryEsterna. That column was
                                            ' already cast to date inside the subquery, so it
                                            ' holds midnight of each day. The bound therefore
                                            ' uses midnight of the chosen day, so the whole
                                            ' first day is kept whatever the time part. Any
                                            ' change to the inner cast changes which days fall
                                            ' inside the range.
                                            WhereData = WhereData & " and DataAssegnazione >= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " 00:00:00' }"
                                        End If

                                        ' The end bound keeps the time part returned by the
                                        ' dialog, while the start bound is always forced to
                                        ' midnight. Against the day values produced by the inner
                                        ' cast, both forms end up including their whole day.
                                        If DataScelta <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta.Day, 2)
                                            ' DateTime.Hour runs from 0 to 23, so the literal is
                                            ' in 24-hour form. For example, hour 9, minute 5 and
                                            ' second 0 become "09:05:00".
                                            Ora = Strings.Right("00" & DataScelta.Hour, 2)
                                            Minuti = Strings.Right("00" & DataScelta.Minute, 2)
                                            Secondi = Strings.Right("00" & DataScelta.Second, 2)
                                            ' The end bound meets the same day-only column, so the
                                            ' last day is always fully included whatever the time
                                            ' part. An end of 09:15 keeps every ticket assigned on
                                            ' that day, including those assigned after 09:15,
                                            ' because the compared value is midnight of that day.
                                            WhereData = WhereData & " and DataAssegnazione <= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " " & Ora & ":" & Minuti & ":" & Secondi & "' }"
                                        End If
                                    ' The closure branch mirrors the assignment branch. It uses
                                    ' DataChiusura for the date and FNDateFixLimit for the limit.
                                    ' The same UNION, NULL and suspended-ticket rules apply.
                                    Case TipoOggettoSLA.FIX
                                        ' The no-data text for the closure measure uses its own
                                        ' resource string. As in the assignment block, it has no
                                        ' closing full stop yet, because the range text is joined
                                        ' on later with ". ".
                                        NonDisponibile = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket & ". " & My.Resources.Organizzazione & " " & NomeOrganizzazione
                                        ' The result column names change from the Assegnate set to
                                        ' the Chiuse set. A consumer reading the single result row
                                        ' has to use the Chiuse names when the closure measure was
                                        ' chosen.
                                        Query = "Select sum(ChiamateChiuseTotali) as ChiamateChiuseTotali,"
                                        Query = Query & " sum(ChiamateChiuseNonSospeseInTempoTotali) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query = Query & " sum(ChiamateChiuseNonSospeseFuoriTempoTotali) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query = Query & " sum(ChiamateChiuseSospeseTotali) as ChiamateChiuseSospeseTotali"
                                        QueryInterna = " from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "        DataChiusura,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuse) as ChiamateChiuseTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseNonSospeseInTempo) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseNonSospeseFuoriTempo) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseSospese) as ChiamateChiuseSospeseTotali"
                                        QueryInterna = QueryInterna & "  from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        ' Rows whose DataChiusura is null are left out of all four
                                        ' closure branches, so only tickets with a closure date
                                        ' are counted.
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
                                        ' A closure on the very limit counts as on time because of
                                        ' >=. A NULL limit leaves the ticket only in the closure
                                        ' total.
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        ' As in the assignment branches, the limit is compared
                                        ' with the full closure timestamp before the day cast
                                        ' applies. A ticket closed one second after its limit
                                        ' counts as late even when the limit falls on the same
                                        ' day.
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataChiusura"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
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
                                        ' Suspended closed tickets are counted only when closed
                                        ' after the limit. A suspended ticket closed within the
                                        ' limit appears only in ChiamateChiuseTotali.
                                        QueryInterna = QueryInterna & "          and DataSospensione is not null"
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, cast(DataChiusura as date)) as QueryInterna"
                                        ' The middle level groups the closure rows by organisation
                                        ' and by the closure day already produced by the inner
                                        ' cast. The outer date conditions are then compared with
                                        ' those day values.
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, DataChiusura) as QueryEsterna"

                                        If DataScelta1 <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta1.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta1.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta1.Day, 2)
                                            ' This start bound compares with DataChiusura, which
                                            ' was cast to date, so it uses midnight of the chosen
                                            ' day and keeps the whole first day.
                                            WhereData = WhereData & " and DataChiusura >= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " 00:00:00' }"
                                        End If

                                        If DataScelta <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta.Day, 2)
                                            Ora = Strings.Right("00" & DataScelta.Hour, 2)
                                            Minuti = Strings.Right("00" & DataScelta.Minute, 2)
                                            Secondi = Strings.Right("00" & DataScelta.Second, 2)
                                            ' The end bound also meets the day-only DataChiusura,
                                            ' so the last day is included in full.
                                            WhereData = WhereData & " and DataChiusura <= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " " & Ora & ":" & Minuti & ":" & Secondi & "' }"
                                        End If
                                End Select

                                ' The filter is applied to the derived table QueryEsterna, not to
                                ' StoricoChiamate. It can only name columns that the derived table
                                ' exposes. That is why every level selects and groups by the key
                                ' columns of the chosen node. Filtering on a new column needs that
                                ' column in all four branches, in every inner group by and in the
                                ' middle group by.
                                QueryInterna = QueryInterna & " where SIDOrganizzazione = '" & Organizzazione1.ToString & "'"
                                ' WhereData is built only in the Chiamata and FineTicket branches,
                                ' so it is empty for any other SLA value, and the query then has
                                ' no date bound.
                                QueryInterna = QueryInterna & WhereData
                                ' Query now holds a complete statement: the outer sums, the nested
                                ' derived tables, the key condition and any date conditions. It is
                                ' not run here. It is only passed in the event.
                                Query = Query & QueryInterna
                            ' Contract level. Every level also carries SIDContratto, so the outer
                            ' where can keep a single contract within the organisation.
                            Case TipoNodoAlberoStruttura.ListaNodiContratto
                                Dim NomeOrganizzazione As String
                                Dim NomeContratto As String

                                Organizzazione1 = UltimoNodoSelezionato.Tag.SIDOrganizzazione
                                Contratto1 = UltimoNodoSelezionato.Tag.SIDContratto
                                ' The name lookups read the database only for captions. The query
                                ' text does not depend on the names, so a lookup returning an
                                ' unexpected name changes the captions but not the counts.
                                NomeOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(ServerNT, DataBaseNT, Organizzazione1)
                                ' The contract name lookup needs both the organisation and the
                                ' contract. A contract is identified within its organisation here.
                                NomeContratto = LeggiDescrizioneContratto250(ServerNT, DataBaseNT, Organizzazione1, Contratto1)
                                ' The title joins the organisation name and the contract name with
                                ' a slash, in the same order as the key conditions added later.
                                Descrizione = My.Resources.Livello_del_servizio_per & " " & My.Resources.Contratto.ToLower & " " & NomeOrganizzazione & "/" & NomeContratto

                                Select Case Ritorno2
                                    Case TipoOggettoSLA.RESPONSE
                                        ' The no-data text repeats the organisation/contract path
                                        ' after the measure name, so it matches the title's node
                                        ' path.
                                        NonDisponibile = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket & ". " & My.Resources.Contratto & " " & NomeOrganizzazione & "/" & NomeContratto
                                        Query = "Select sum(ChiamateAssegnateTotali) as ChiamateAssegnateTotali,"
                                        Query = Query & " sum(ChiamateAssegnateNonSospeseInTempoTotali) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query = Query & " sum(ChiamateAssegnateNonSospeseFuoriTempoTotali) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query = Query & " sum(ChiamateAssegnateSospeseTotali) as ChiamateAssegnateSospeseTotali"
                                        QueryInterna = " from (select SIDOrganizzazione,"
                                        ' SIDContratto is carried through every level so that the
                                        ' outer where can filter on it.
                                        QueryInterna = QueryInterna & "        SIDContratto,"
                                        QueryInterna = QueryInterna & "        DataAssegnazione,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnate) as ChiamateAssegnateTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateNonSospeseInTempo) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateNonSospeseFuoriTempo) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateSospese) as ChiamateAssegnateSospeseTotali"
                                        QueryInterna = QueryInterna & "  from (select SIDOrganizzazione,"
                                        ' SIDContratto must appear in the select list, the inner
                                        ' group by and the middle group by of every branch. If it
                                        ' is missing from a select list, the union branches no
                                        ' longer have the same number of columns. If it is missing
                                        ' from a group by while still selected, the statement is
                                        ' invalid.
                                        QueryInterna = QueryInterna & "          SIDContratto,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        ' Grouping per contract keeps each contract's counts
                                        ' separate until the outer filter picks one of them.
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataAssegnazione"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDContratto, cast(DataAssegnazione as date)) as QueryInterna"
                                        ' The middle group by includes SIDContratto. Without it,
                                        ' all contracts of one organisation would merge into a
                                        ' single row per day.
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, SIDContratto, DataAssegnazione) as QueryEsterna"

                                        ' The date conditions use the unqualified column name. At
                                        ' contract level only QueryEsterna is in the outer from
                                        ' clause, so the name refers to the day column of the
                                        ' derived table.
                                        If DataScelta1 <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta1.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta1.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta1.Day, 2)
                                            WhereData = WhereData & " and DataAssegnazione >= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " 00:00:00' }"
                                        End If

                                        If DataScelta <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta.Day, 2)
                                            Ora = Strings.Right("00" & DataScelta.Hour, 2)
                                            Minuti = Strings.Right("00" & DataScelta.Minute, 2)
                                            Secondi = Strings.Right("00" & DataScelta.Second, 2)
                                            WhereData = WhereData & " and DataAssegnazione <= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " " & Ora & ":" & Minuti & ":" & Secondi & "' }"
                                        End If
                                    ' The closure block for a contract keeps the same key layout
                                    ' as the assignment block above it. Only the date column, the
                                    ' limit function and the column names change.
                                    Case TipoOggettoSLA.FIX
                                        NonDisponibile = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket & ". " & My.Resources.Contratto & " " & NomeOrganizzazione & "/" & NomeContratto
                                        Query = "Select sum(ChiamateChiuseTotali) as ChiamateChiuseTotali,"
                                        Query = Query & " sum(ChiamateChiuseNonSospeseInTempoTotali) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query = Query & " sum(ChiamateChiuseNonSospeseFuoriTempoTotali) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query = Query & " sum(ChiamateChiuseSospeseTotali) as ChiamateChiuseSospeseTotali"
                                        QueryInterna = " from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "        SIDContratto,"
                                        QueryInterna = QueryInterna & "        DataChiusura,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuse) as ChiamateChiuseTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseNonSospeseInTempo) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseNonSospeseFuoriTempo) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateChiuseSospese) as ChiamateChiuseSospeseTotali"
                                        QueryInterna = QueryInterna & "  from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDContratto,"
                                        ' The closure day is cast the same way as the assignment
                                        ' day. The outer date bounds therefore compare with
                                        ' midnight values here as well.
                                        QueryInterna = QueryInterna & "          cast(DataChiusura as date) as DataChiusura,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateChiuse,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateChiuseSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataChiusura"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDContratto, cast(DataChiusura as date)) as QueryInterna"
                                        ' The middle group by includes SIDContratto, so the
                                        ' closure totals of different contracts stay on separate
                                        ' rows until the outer where keeps one.
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, SIDContratto, DataChiusura) as QueryEsterna"

                                        If DataScelta1 <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta1.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta1.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta1.Day, 2)
                                            WhereData = WhereData & " and DataChiusura >= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " 00:00:00' }"
                                        End If

                                        If DataScelta <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta.Day, 2)
                                            Ora = Strings.Right("00" & DataScelta.Hour, 2)
                                            Minuti = Strings.Right("00" & DataScelta.Minute, 2)
                                            Secondi = Strings.Right("00" & DataScelta.Second, 2)
                                            WhereData = WhereData & " and DataChiusura <= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " " & Ora & ":" & Minuti & ":" & Secondi & "' }"
                                        End If
                                End Select

                                ' Both organisation and contract are filtered, matching how the
                                ' contract is identified in the name lookup.
                                QueryInterna = QueryInterna & " where SIDOrganizzazione = '" & Organizzazione1.ToString & "'"
                                ' The Guid is written with ToString, which gives its hyphenated
                                ' text form, inside single quotes. The condition matches only if
                                ' the database can convert that text to the type of SIDContratto.
                                QueryInterna = QueryInterna & "   and SIDContratto = '" & Contratto1.ToString & "'"
                                QueryInterna = QueryInterna & WhereData
                                Query = Query & QueryInterna
                            ' Support group level. The key here is the support group recorded on
                            ' each StoricoChiamate row, not the groups an operator belongs to.
                            Case TipoNodoAlberoStruttura.ListaNodiGruppoSupporto
                                Dim NomeOrganizzazione As String
                                Dim NomeGruppoSupporto As String

                                Organizzazione1 = UltimoNodoSelezionato.Tag.SIDOrganizzazione
                                ' A support group node's Tag must expose SIDGruppoSupporto
                                ' alongside SIDOrganizzazione. The late-bound read fails at run
                                ' time if it does not.
                                GruppoSupporto1 = UltimoNodoSelezionato.Tag.SIDGruppoSupporto
                                NomeOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(ServerNT, DataBaseNT, Organizzazione1)
                                ' The support group name lookup is scoped to the organisation,
                                ' like the contract.
                                NomeGruppoSupporto = ModuliComuni_internal.LeggiDescrizioneGruppoSupporto250(ServerNT, DataBaseNT, Organizzazione1, GruppoSupporto1)
                                ' The title shows organisation/group in the same order as the key
                                ' conditions appended after the measure switch.
                                Descrizione = My.Resources.Livello_del_servizio_per & " " & My.Resources.Gruppo_di_supporto.ToLower & " " & NomeOrganizzazione & "/" & NomeGruppoSupporto

                                Select Case Ritorno2
                                    ' The assignment block for a support group counts tickets by
                                    ' the group stored on the ticket row. A ticket assigned to an
                                    ' operator of this group but recorded under another group is
                                    ' not counted here.
                                    Case TipoOggettoSLA.RESPONSE
                                        NonDisponibile = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket & ". " & My.Resources.Gruppo_di_supporto & " " & NomeOrganizzazione & "/" & NomeGruppoSupporto
                                        Query = "Select sum(ChiamateAssegnateTotali) as ChiamateAssegnateTotali,"
                                        Query = Query & " sum(ChiamateAssegnateNonSospeseInTempoTotali) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query = Query & " sum(ChiamateAssegnateNonSospeseFuoriTempoTotali) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query = Query & " sum(ChiamateAssegnateSospeseTotali) as ChiamateAssegnateSospeseTotali"
                                        QueryInterna = " from (select SIDOrganizzazione,"
                                        ' SIDGruppoSupporto is carried up to the outer level for
                                        ' the filter.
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
                                        ' As at the other levels, the first branch is the only
                                        ' source of the total column. Its key, SIDGruppoSupporto,
                                        ' has to match the key of the three detail branches so
                                        ' that the middle level can add their rows together.
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataAssegnazione"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, cast(DataAssegnazione as date)) as QueryInterna"
                                        ' The middle group by includes the support group so that
                                        ' the outer filter can select a single group.
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, SIDGruppoSupporto, DataAssegnazione) as QueryEsterna"

                                        ' Start bound for a support group. It is the same literal
                                        ' built in the other blocks and is compared with the
                                        ' day-only DataAssegnazione of QueryEsterna.
                                        If DataScelta1 <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta1.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta1.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta1.Day, 2)
                                            WhereData = WhereData & " and DataAssegnazione >= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " 00:00:00' }"
                                        End If

                                        If DataScelta <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta.Day, 2)
                                            Ora = Strings.Right("00" & DataScelta.Hour, 2)
                                            Minuti = Strings.Right("00" & DataScelta.Minute, 2)
                                            Secondi = Strings.Right("00" & DataScelta.Second, 2)
                                            WhereData = WhereData & " and DataAssegnazione <= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " " & Ora & ":" & Minuti & ":" & Secondi & "' }"
                                        End If
                                    ' The closure block for a support group uses the closure day
                                    ' and the closure limit function, with SIDGruppoSupporto
                                    ' carried through every level as in the assignment block.
                                    Case TipoOggettoSLA.FIX
                                        NonDisponibile = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket & ". " & My.Resources.Gruppo_di_supporto & " " & NomeOrganizzazione & "/" & NomeGruppoSupporto
                                        Query = "Select sum(ChiamateChiuseTotali) as ChiamateChiuseTotali,"
                                        Query = Query & " sum(ChiamateChiuseNonSospeseInTempoTotali) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query = Query & " sum(ChiamateChiuseNonSospeseFuoriTempoTotali) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query = Query & " sum(ChiamateChiuseSospeseTotali) as ChiamateChiuseSospeseTotali"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataChiusura"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, cast(DataChiusura as date)) as QueryInterna"
                                        ' The middle group by keeps the support group, so the
                                        ' closure totals of different groups stay apart until the
                                        ' outer where picks one.
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, SIDGruppoSupporto, DataChiusura) as QueryEsterna"

                                        If DataScelta1 <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta1.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta1.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta1.Day, 2)
                                            WhereData = WhereData & " and DataChiusura >= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " 00:00:00' }"
                                        End If

                                        If DataScelta <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta.Day, 2)
                                            Ora = Strings.Right("00" & DataScelta.Hour, 2)
                                            Minuti = Strings.Right("00" & DataScelta.Minute, 2)
                                            Secondi = Strings.Right("00" & DataScelta.Second, 2)
                                            WhereData = WhereData & " and DataChiusura <= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " " & Ora & ":" & Minuti & ":" & Secondi & "' }"
                                        End If
                                End Select

                                ' The organisation and support group filter sits on the derived
                                ' table, like the other levels.
                                QueryInterna = QueryInterna & " where SIDOrganizzazione = '" & Organizzazione1.ToString & "'"
                                ' Both key conditions refer to columns of QueryEsterna without a
                                ' qualifier. That works at this level because no join brings a
                                ' second table into the outer from clause.
                                QueryInterna = QueryInterna & "   and SIDGruppoSupporto = '" & GruppoSupporto1.ToString & "'"
                                QueryInterna = QueryInterna & WhereData
                                Query = Query & QueryInterna
                            ' Operator under a group. Tickets are grouped by the NT account stored
                            ' in SIDOperatoreAssegnato. The join then maps that account to an
                            ' operator identifier so that the node's SIDOperatore can be matched.
                            Case TipoNodoAlberoStruttura.ListaNodiOperatore
                                Dim NomeOrganizzazione As String
                                Dim NomeGruppoSupporto As String
                                Dim NomeOperatore As String

                                Organizzazione1 = UltimoNodoSelezionato.Tag.SIDOrganizzazione
                                GruppoSupporto1 = UltimoNodoSelezionato.Tag.SIDGruppoSupporto
                                ' An operator node must carry SIDOrganizzazione, SIDGruppoSupporto
                                ' and SIDOperatore. All three end up in the where clause. Only
                                ' tickets whose recorded support group equals the node's group are
                                ' counted, even if the same operator also handled tickets in other
                                ' groups.
                                Operatore1 = UltimoNodoSelezionato.Tag.SIDOperatore
                                NomeOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(ServerNT, DataBaseNT, Organizzazione1)
                                ' The group name is looked up separately so that the caption can
                                ' show the three-part path organisation/group/operator.
                                NomeGruppoSupporto = ModuliComuni_internal.LeggiDescrizioneGruppoSupporto250(ServerNT, DataBaseNT, Organizzazione1, GruppoSupporto1)
                                ' For an operator under a group, the name lookup takes the
                                ' organisation, the group and the operator together.
                                NomeOperatore = ModuliComuni_internal.LeggiDescrizioneOperatore250(ServerNT, DataBaseNT, Organizzazione1, GruppoSupporto1, Operatore1)
                                ' The title lists three names, matching the three key conditions
                                ' of this branch: organisation, support group and operator.
                                Descrizione = My.Resources.Livello_del_servizio_per & " " & My.Resources.Operatore.ToLower & " " & NomeOrganizzazione & "/" & NomeGruppoSupporto & "/" & NomeOperatore

                                Select Case Ritorno2
                                    Case TipoOggettoSLA.RESPONSE
                                        ' The no-data text for an operator under a group repeats
                                        ' the full three-part path, so the grouped and the
                                        ' independent operator cases read differently.
                                        NonDisponibile = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket & ". " & My.Resources.Operatore & " " & NomeOrganizzazione & "/" & NomeGruppoSupporto & "/" & NomeOperatore
                                        Query = "Select sum(ChiamateAssegnateTotali) as ChiamateAssegnateTotali,"
                                        Query = Query & " sum(ChiamateAssegnateNonSospeseInTempoTotali) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query = Query & " sum(ChiamateAssegnateNonSospeseFuoriTempoTotali) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query = Query & " sum(ChiamateAssegnateSospeseTotali) as ChiamateAssegnateSospeseTotali"
                                        ' Both the support group and the NT account are kept at
                                        ' the outer level. The group is needed for the where
                                        ' clause and the account is needed for the join.
                                        QueryInterna = " from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "        SIDGruppoSupporto,"
                                        ' SIDOperatoreNT at the middle level is the alias produced
                                        ' in the inner branches, not a column read directly from
                                        ' StoricoChiamate.
                                        QueryInterna = QueryInterna & "        SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "        DataAssegnazione,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnate) as ChiamateAssegnateTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateNonSospeseInTempo) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateNonSospeseFuoriTempo) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        QueryInterna = QueryInterna & "        sum(ChiamateAssegnateSospese) as ChiamateAssegnateSospeseTotali"
                                        QueryInterna = QueryInterna & "  from (select SIDOrganizzazione,"
                                        QueryInterna = QueryInterna & "          SIDGruppoSupporto,"
                                        ' SIDOperatoreAssegnato is renamed to SIDOperatoreNT in
                                        ' every branch. The middle select and the join refer to
                                        ' the renamed column, so the alias must stay identical in
                                        ' all four branches.
                                        QueryInterna = QueryInterna & "          SIDOperatoreAssegnato as SIDOperatoreNT,"
                                        QueryInterna = QueryInterna & "          cast(DataAssegnazione as date) as DataAssegnazione,"
                                        QueryInterna = QueryInterna & "          count(*) as ChiamateAssegnate,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseInTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateNonSospeseFuoriTempo,"
                                        QueryInterna = QueryInterna & "          0 as ChiamateAssegnateSospese"
                                        QueryInterna = QueryInterna & "        from StoricoChiamate"
                                        QueryInterna = QueryInterna & "        where DataAssegnazione is not null"
                                        ' The inner group by names the original
                                        ' SIDOperatoreAssegnato, because the SIDOperatoreNT alias
                                        ' does not exist yet at this level of the query.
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataAssegnazione"
                                        ' Every inner group by lists SIDOperatoreAssegnato in the
                                        ' same position as the aliased column in the select list.
                                        ' This keeps one row per organisation, group, account and
                                        ' day in each branch.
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataAssegnazione as date)) as QueryInterna"
                                        ' The middle group by uses the alias SIDOperatoreNT, which
                                        ' exists as a real column of the inner derived table.
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT, DataAssegnazione) as QueryEsterna"
                                        ' The join maps the NT account stored on the ticket to an
                                        ' operator row. Each QueryEsterna row is matched on
                                        ' organisation, support group and SIDOperatoreNT, so
                                        ' membership rows of other groups do not repeat the counts.
                                        QueryInterna = QueryInterna & " inner join GruppiSupportoOperatori"
                                        QueryInterna = QueryInterna & "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                                        QueryInterna = QueryInterna & "   and QueryEsterna.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                                        ' Each QueryEsterna row is counted once for every
                                        ' GruppiSupportoOperatori row that matches its
                                        ' organisation, group and account. The where clause then
                                        ' keeps only the rows whose SIDOperatore is the node's
                                        ' operator.
                                        QueryInterna = QueryInterna & "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"

                                        ' Start bound for an operator under a group. It is added
                                        ' after the join clause, so WhereData extends the where
                                        ' clause that follows the join.
                                        If DataScelta1 <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta1.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta1.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta1.Day, 2)
                                            WhereData = WhereData & " and DataAssegnazione >= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " 00:00:00' }"
                                        End If

                                        If DataScelta <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta.Day, 2)
                                            Ora = Strings.Right("00" & DataScelta.Hour, 2)
                                            Minuti = Strings.Right("00" & DataScelta.Minute, 2)
                                            Secondi = Strings.Right("00" & DataScelta.Second, 2)
                                            WhereData = WhereData & " and DataAssegnazione <= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " " & Ora & ":" & Minuti & ":" & Secondi & "' }"
                                        End If
                                    ' The closure block for an operator under a group is written
                                    ' right after its no-data text. It reuses the alias, the
                                    ' grouping keys and the three-column join of the assignment
                                    ' block.
                                    Case TipoOggettoSLA.FIX
                                        NonDisponibile = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket & ". " & My.Resources.Operatore & " " & NomeOrganizzazione & "/" & NomeGruppoSupporto & "/" & NomeOperatore
                                        ' This is the closure measure for one operator. The
                                        ' grouping, join and filters are the same as in the
                                        ' assignment case, with DataChiusura and FNDateFixLimit.
                                        Query = "Select sum(ChiamateChiuseTotali) as ChiamateChiuseTotali,"
                                        Query = Query & " sum(ChiamateChiuseNonSospeseInTempoTotali) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query = Query & " sum(ChiamateChiuseNonSospeseFuoriTempoTotali) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query = Query & " sum(ChiamateChiuseSospeseTotali) as ChiamateChiuseSospeseTotali"
                                        ' At the middle level the closure rows keep
                                        ' SIDGruppoSupporto and SIDOperatoreNT, so the join below
                                        ' can match on both.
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataChiusura"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)) as QueryInterna"
                                        ' The middle group by uses the alias SIDOperatoreNT
                                        ' together with the already-cast closure day, so each
                                        ' account has one row per group and day.
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT, DataChiusura) as QueryEsterna"
                                        ' This join matches as in the assignment case, on the
                                        ' support group too, so each count is taken once.
                                        QueryInterna = QueryInterna & " inner join GruppiSupportoOperatori"
                                        QueryInterna = QueryInterna & "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                                        QueryInterna = QueryInterna & "   and QueryEsterna.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                                        ' The join condition is the same three columns as in the
                                        ' assignment block. Any change to the join has to be
                                        ' repeated there to keep both measures comparable.
                                        QueryInterna = QueryInterna & "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"

                                        If DataScelta1 <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta1.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta1.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta1.Day, 2)
                                            WhereData = WhereData & " and DataChiusura >= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " 00:00:00' }"
                                        End If

                                        If DataScelta <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta.Day, 2)
                                            Ora = Strings.Right("00" & DataScelta.Hour, 2)
                                            Minuti = Strings.Right("00" & DataScelta.Minute, 2)
                                            Secondi = Strings.Right("00" & DataScelta.Second, 2)
                                            WhereData = WhereData & " and DataChiusura <= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " " & Ora & ":" & Minuti & ":" & Secondi & "' }"
                                        End If
                                End Select

                                ' The column is qualified with QueryEsterna because
                                ' GruppiSupportoOperatori also has a SIDOrganizzazione after the
                                ' join. An unqualified name here would be ambiguous and the
                                ' statement would fail.
                                QueryInterna = QueryInterna & " where QueryEsterna.SIDOrganizzazione = '" & Organizzazione1.ToString & "'"
                                QueryInterna = QueryInterna & "   and QueryEsterna.SIDGruppoSupporto = '" & GruppoSupporto1.ToString & "'"
                                ' The operator is matched on GruppiSupportoOperatori.SIDOperatore,
                                ' which is the identifier held by the tree node. The tickets
                                ' themselves only carry the NT account reached through the join.
                                QueryInterna = QueryInterna & "   and GruppiSupportoOperatori.SIDOperatore = '" & Operatore1.ToString & "'"
                                ' The date conditions come after the three key conditions. Each
                                ' starts with " and ", so together they extend one where clause
                                ' over the joined rows.
                                QueryInterna = QueryInterna & WhereData
                                ' Query is completed once, after the measure switch, whichever
                                ' measure was chosen for this node.
                                Query = Query & QueryInterna
                            ' For an operator not shown under a group, the query has no
                            ' SIDGruppoSupporto condition. The totals therefore cover that
                            ' operator's tickets across every support group of the organisation.
                            Case TipoNodoAlberoStruttura.ListaOperatoriIndipendenti
                                ' An operator outside any group still needs the organisation and
                                ' operator names. The group name is not shown in the caption.
                                Dim NomeOrganizzazione As String
                                Dim NomeOperatore As String

                                ' GruppoSupporto1 is read from the Tag even though the query for
                                ' this node type does not filter on it.
                                Organizzazione1 = UltimoNodoSelezionato.Tag.SIDOrganizzazione
                                GruppoSupporto1 = UltimoNodoSelezionato.Tag.SIDGruppoSupporto
                                Operatore1 = UltimoNodoSelezionato.Tag.SIDOperatore
                                ' Only the organisation name is looked up separately here. The
                                ' operator name comes from a lookup that also receives the Tag's
                                ' group identifier.
                                NomeOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(ServerNT, DataBaseNT, Organizzazione1)
                                ' GruppoSupporto1 is used here only to look up the operator's
                                ' name. The query built below never filters on it.
                                NomeOperatore = ModuliComuni_internal.LeggiDescrizioneOperatore250(ServerNT, DataBaseNT, Organizzazione1, GruppoSupporto1, Operatore1)
                                ' The title shows organisation/operator with no group. That
                                ' matches the query, which adds up all of the operator's groups.
                                Descrizione = My.Resources.Livello_del_servizio_per & " " & My.Resources.Operatore.ToLower & " " & NomeOrganizzazione & "/" & NomeOperatore

                                Select Case Ritorno2
                                    Case TipoOggettoSLA.RESPONSE
                                        ' The no-data text uses the same two-part path as the
                                        ' title of this branch.
                                        NonDisponibile = My.Resources.Livello_del_servizio_per_l_assegnazione_dei_ticket & ". " & My.Resources.Operatore & " " & NomeOrganizzazione & "/" & NomeOperatore
                                        Query = "Select sum(ChiamateAssegnateTotali) as ChiamateAssegnateTotali,"
                                        Query = Query & " sum(ChiamateAssegnateNonSospeseInTempoTotali) as ChiamateAssegnateNonSospeseInTempoTotali,"
                                        Query = Query & " sum(ChiamateAssegnateNonSospeseFuoriTempoTotali) as ChiamateAssegnateNonSospeseFuoriTempoTotali,"
                                        Query = Query & " sum(ChiamateAssegnateSospeseTotali) as ChiamateAssegnateSospeseTotali"
                                        ' QueryEsterna still groups by SIDGruppoSupporto, so one
                                        ' operator can produce several rows per day, one for each
                                        ' group. With no group condition below, the outer sums add
                                        ' them together. For example, 2 tickets in one group and 3
                                        ' in another on the same day give 5.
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataAssegnazione"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateResponseLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataAssegnazione"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataAssegnazione as date)) as QueryInterna"
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT, DataAssegnazione) as QueryEsterna"
                                        ' The distinct subquery reduces group memberships to one
                                        ' row per organisation, NT account and operator
                                        ' identifier. It takes the table's own name as its alias,
                                        ' so the where clause can still write
                                        ' GruppiSupportoOperatori.SIDOperatore. An operator listed
                                        ' in three groups yields one row, so each ticket row
                                        ' matches once.
                                        QueryInterna = QueryInterna & " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT, SIDOperatore from GruppiSupportoOperatori) as GruppiSupportoOperatori"
                                        QueryInterna = QueryInterna & "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                                        ' The join has no group condition, so ticket rows from
                                        ' every support group that carry the operator's NT account
                                        ' match.
                                        QueryInterna = QueryInterna & "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"

                                        ' Start bound for an independent operator. It follows the
                                        ' join and is compared with the day column of
                                        ' QueryEsterna.
                                        If DataScelta1 <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta1.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta1.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta1.Day, 2)
                                            WhereData = WhereData & " and DataAssegnazione >= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " 00:00:00' }"
                                        End If

                                        If DataScelta <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta.Day, 2)
                                            Ora = Strings.Right("00" & DataScelta.Hour, 2)
                                            Minuti = Strings.Right("00" & DataScelta.Minute, 2)
                                            Secondi = Strings.Right("00" & DataScelta.Second, 2)
                                            WhereData = WhereData & " and DataAssegnazione <= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " " & Ora & ":" & Minuti & ":" & Secondi & "' }"
                                        End If
                                    ' The closure block for an independent operator uses the same
                                    ' distinct join as the assignment block and switches to
                                    ' closure dates and the closure limit function.
                                    Case TipoOggettoSLA.FIX
                                        NonDisponibile = My.Resources.Livello_del_servizio_per_la_chiusura_dei_ticket & ". " & My.Resources.Operatore & " " & NomeOrganizzazione & "/" & NomeOperatore
                                        Query = "Select sum(ChiamateChiuseTotali) as ChiamateChiuseTotali,"
                                        Query = Query & " sum(ChiamateChiuseNonSospeseInTempoTotali) as ChiamateChiuseNonSospeseInTempoTotali,"
                                        Query = Query & " sum(ChiamateChiuseNonSospeseFuoriTempoTotali) as ChiamateChiuseNonSospeseFuoriTempoTotali,"
                                        Query = Query & " sum(ChiamateChiuseSospeseTotali) as ChiamateChiuseSospeseTotali"
                                        ' The closure derived table still carries
                                        ' SIDGruppoSupporto even though nothing filters on it. The
                                        ' rows of each group remain separate until the outer sums
                                        ' add them together.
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) >= DataChiusura"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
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
                                        QueryInterna = QueryInterna & "          and dbo.FNDateFixLimit(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata,"
                                        QueryInterna = QueryInterna & "            SIDContratto, SIDCopertura, SIDPriorità, SIDHardware, DataApertura) < DataChiusura"
                                        QueryInterna = QueryInterna & "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)) as QueryInterna"
                                        QueryInterna = QueryInterna & " group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT, DataChiusura) as QueryEsterna"
                                        ' The distinct membership list is rebuilt here for the
                                        ' closure query. Each statement is self-contained because
                                        ' only the final text is passed on.
                                        QueryInterna = QueryInterna & " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT, SIDOperatore from GruppiSupportoOperatori) as GruppiSupportoOperatori"
                                        QueryInterna = QueryInterna & "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                                        ' As in the assignment block, matching uses only
                                        ' organisation and NT account, so tickets from all of the
                                        ' operator's groups are included.
                                        QueryInterna = QueryInterna & "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"

                                        If DataScelta1 <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta1.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta1.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta1.Day, 2)
                                            WhereData = WhereData & " and DataChiusura >= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " 00:00:00' }"
                                        End If

                                        If DataScelta <> DATA_DUMMY Then
                                            Anno = Strings.Right("0000" & DataScelta.Year, 4)
                                            Mese = Strings.Right("00" & DataScelta.Month, 2)
                                            Giorno = Strings.Right("00" & DataScelta.Day, 2)
                                            Ora = Strings.Right("00" & DataScelta.Hour, 2)
                                            Minuti = Strings.Right("00" & DataScelta.Minute, 2)
                                            Secondi = Strings.Right("00" & DataScelta.Second, 2)
                                            WhereData = WhereData & " and DataChiusura <= { ts '" & Anno & "-" & _
                                                Mese & "-" & Giorno & " " & Ora & ":" & Minuti & ":" & Secondi & "' }"
                                        End If
                                End Select

                                ' There is no SIDGruppoSupporto condition, unlike the grouped
                                ' operator case, so all groups are summed together for this
                                ' operator.
                                QueryInterna = QueryInterna & " where QueryEsterna.SIDOrganizzazione = '" & Organizzazione1.ToString & "'"
                                ' The join takes each operator of the organisation once,
                                ' whatever the number of groups it belongs to.
                                QueryInterna = QueryInterna & "   and GruppiSupportoOperatori.SIDOperatore = '" & Operatore1.ToString & "'"
                                ' The date conditions extend the where clause after the operator
                                ' condition, exactly as in the grouped operator case.
                                QueryInterna = QueryInterna & WhereData
                                ' The query is complete at this point. The rest of the method
                                ' builds the range caption, which is the same for every node type.
                                Query = Query & QueryInterna
                        End Select

                        ' The captions reflect the chosen bounds. The start and end values are
                        ' turned into text with the current culture's default format.
                        If DataScelta1 <> DATA_DUMMY Then
                            ' The caption prints the full start value, time of day included,
                            ' although the query keeps only its day and uses midnight. A start
                            ' chosen in the afternoon still shows that time while counting from
                            ' the start of the day.
                            DescrizioneDiretta = My.Resources.Dati_a_partire_dal & " " & DataScelta1
                            If DataScelta <> DATA_DUMMY Then
                                ' The end value is printed as chosen. Because the query compares
                                ' it with day values, tickets later on that last day are counted
                                ' even when the printed time is earlier.
                                DescrizioneDiretta = DescrizioneDiretta & " " & My.Resources.Fino_a.ToLower & " " & DataScelta & "."
                            Else
                                ' With no end date chosen, the caption says "until today", while
                                ' the query itself has no upper date condition.
                                DescrizioneDiretta = DescrizioneDiretta & " " & My.Resources.Fino_a.ToLower & " " & DateTime.Today & "."
                            End If
                        Else
                            ' Without a start bound, the caption begins with the "up to" wording
                            ' instead of the "starting from" wording.
                            If DataScelta <> DATA_DUMMY Then
                                ' Only the end value is printed here, and the query has only the
                                ' upper condition, so every earlier day is included.
                                DescrizioneDiretta = My.Resources.Dati_fino_a & " " & DataScelta & "."
                            Else
                                ' With neither bound chosen, the caption still reports today's
                                ' date, and the query covers every ticket that has the relevant
                                ' date set.
                                DescrizioneDiretta = My.Resources.Dati_fino_a & " " & DateTime.Today & "."
                            End If
                        End If

                        ' The range text is appended after a ". " separator, because the
                        ' measure-and-node text built earlier does not end with a full stop.
                        NonDisponibile = NonDisponibile & ". " & DescrizioneDiretta

                        ' The event carries the server, the database, the timeout, the full query,
                        ' the chart title, the no-data text, the range caption, the time reference
                        ' and the chosen SLA measure. Handlers run the query and draw the chart.
                        RaiseEvent RichiestaQueryGraficoSLATicket(ServerNT, DataBaseNT, ConnectionTimeOut_internal, _
                            Query, Descrizione, NonDisponibile, DescrizioneDiretta, RiferimentoTempo, Ritorno2)
                    End If
                End If
            End If
        End If
        ' Both forms are released here, after a raised event or after any of the cancellations. An
        ' exception before this point, such as a missing Tag member or a null selection, skips
        ' these calls.
        Inserisci.Dispose()
        ' Inserisci1 is disposed even when it was never shown, for example after the confirmation
        ' box was declined or a date prompt was cancelled.
        Inserisci1.Dispose()
    End Sub
#End Region

End Class

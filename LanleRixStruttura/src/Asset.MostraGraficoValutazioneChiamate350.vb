' Asks the user to confirm, then for an optional start and end date, and builds one SQL text that
' counts the calls in StoricoChiamate rated with each score from 0 to 10 for the tree node
' selected in Albero. The node's Tag supplies the server, the database, the node type and the key
' ids, and ModuliComuni_internal turns those ids into descriptions for the titles. One of eight
' Case branches, which together cover eleven node types, picks the key columns, and the date
' bounds become conditions on the grouped rows. The finished query and three titles go to
' RichiestaQueryGraficoValutazioneTicket, and the date dialog is disposed before returning.
Imports System.Data.SqlClient
Imports LanleRix.ImageControls
Imports LanleRix.ModuliStampa
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports System.Runtime.InteropServices
Imports LanleRix.Registry

Partial Public Class Asset
    Inherits UserControl

#Region "Grafici: Funzioni/Subroutine"

#Region "Grafici: Funzioni/Subroutine comuni per tickets ricevuti/chiusi"

#Region "Grafici: Funzioni/Subroutine comuni per la gestione delle date"

#Region "Grafici: Funzioni/Subroutine comuni per ogni nodo (anche non terminale)"

#Region "Grafici: Funzioni/Subroutine comuni per ogni nodo (anche non terminale) che contiene altri nodi (non terminali)"

#Region "Grafici: Funzioni/Subroutine comuni per ogni organizzazione"

    ''' <summary>
    ''' Builds the query for the distribution of scores 0 to 10 over rated calls of the selected
    ''' tree node, limited to the chosen date range. It then raises
    ''' RichiestaQueryGraficoValutazioneTicket with that query and three titles. Nothing is
    ''' raised if the user answers No to the warning or if either ShowDialogConDati call returns
    ''' False.
    ''' </summary>
    Private Sub MostraGraficoValutazioneChiamate350()

        ' StrAnno, StrMese and StrGiorno hold the padded parts of one bound at a time. The start
        ' block fills them and appends its condition, and then the end block overwrites all three
        ' before appending its own. The start condition already in StrFiltroData therefore keeps
        ' the start values, even though the variables change afterwards.
        Dim StrAnno As String
        Dim StrMese As String
        Dim StrGiorno As String
        ' StrOre, StrMinuti and StrSecondi are filled only for the end bound. The start bound
        ' writes a fixed 00:00:00 instead of reading the time of DataInizio, so these three stay
        ' empty when only a start date is chosen.
        Dim StrOre As String
        Dim StrMinuti As String
        Dim StrSecondi As String
        ' StrFiltro is the tail appended to the query after "as QueryEsterna". For the two
        ' operator node types it first receives an inner join. In every branch it then receives
        ' the where clause on the node keys, followed by StrFiltroData.
        Dim StrFiltro As String
        ' StrFiltroData gathers zero, one or two date conditions. With neither date chosen it
        ' stays empty, and the where clause tests the node keys only, so every rated day of that
        ' node is summed into the totals.
        Dim StrFiltroData As String
        ' A single dialog instance serves both date prompts and is disposed at the very end, after
        ' all the nested Ifs close. It is released whether the user answers No, cancels a prompt
        ' or goes through to the event.
        Dim FormInsData As New FormInserimentoData
        ' DataInizio and DataFine are compared with DATA_DUMMY after their dialogs. Every later
        ' decision, in the query text and in the titles alike, rests on those two comparisons and
        ' on nothing else about the dates.
        Dim DataInizio As Date
        ' DataFine is set to DATA_DUMMY only once the first prompt has returned True, so it is
        ' read only on the path where a start date, or its absence, has already been settled.
        Dim DataFine As Date

        ' All the text builders start empty. StrFiltro and StrFiltroData are only ever appended
        ' to, so their final text is exactly the pieces the chosen branch adds, in the order that
        ' branch adds them.
        StrAnno = ""
        StrMese = ""
        StrGiorno = ""
        StrOre = ""
        StrMinuti = ""
        StrSecondi = ""
        StrFiltroData = ""
        StrFiltro = ""

        ' The TreeNode created by New here is replaced by the selected node before any use; only
        ' Albero.SelectedNode and its Tag matter from this point on.
        Dim NodoCorrente As New TreeNode
        ' Albero must have a selected node, otherwise reading its Tag fails. The Tag is read
        ' late-bound, so a Tag object lacking TipoNodo, NomeServer, NomeDataBase or a key used
        ' by the chosen Case fails only at run time.
        NodoCorrente = Albero.SelectedNode
        ' The value created here is overwritten at once by the Tag's TipoNodo, which alone decides
        ' which Case builds the query and which titles are shown.
        Dim TipoNodo As New TipoNodoAlberoStruttura
        ' The late-bound result is converted to TipoNodoAlberoStruttura on assignment, so the Tag
        ' must hold a value that converts to that enumeration for the Select below to run at all.
        TipoNodo = NodoCorrente.Tag.TipoNodo
        ' StrServerConnessione and StrDBConnessione are read once and reused by every description
        ' lookup and by the event, so the descriptions in the titles and the query that is passed
        ' on both refer to the same server and database.
        Dim StrServerConnessione As String
        Dim StrDBConnessione As String
        Dim VersioneDB As System.Version
        ' The server and database come from the selected node. Every description lookup below
        ' uses them, and they are passed on with the query.
        StrServerConnessione = NodoCorrente.Tag.NomeServer
        StrDBConnessione = NodoCorrente.Tag.NomeDataBase
        VersioneDB = NodoCorrente.Tag.VersioneDataBase

        ' The confirmation comes before any date prompt or description lookup. Answering No
        ' ends the method without raising the event.
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' DATA_DUMMY marks an open bound. It is assigned before the dialog, so a value the
            ' dialog leaves unchanged means "no start date" and adds no lower condition below.
            DataInizio = DATA_DUMMY
            ' The prompt is titled with the Data_iniziale resource and passes
            ' DateTimePickerFormat.Custom with FormatoDataOraBreve_internal as the custom pattern.
            ' Whatever time part the chosen value carries, the start condition below keeps only
            ' its year, month and day. A False result skips straight to the disposal at the end,
            ' and nothing is raised.
            If FormInsData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataInizio) Then

                ' The same rule applies to the end date. If it is left at DATA_DUMMY, the
                ' query gets no upper condition and the titles show today's date instead.
                DataFine = DATA_DUMMY
                ' The second prompt reuses the same dialog object with the Data_finale title.
                ' Unlike the start date, the hour, minute and second of this value are written
                ' into the end condition and shown in the titles. Returning False here also
                ' abandons the whole request, even though a start date was already chosen.
                If FormInsData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFine) Then

                    ' Each key starts as a new Guid, and each Case copies from the Tag only the
                    ' keys it needs. A key that a Case does not read plays no part in the SQL that
                    ' Case builds.
                    Dim SIDOrganizzazione As New Guid
                    Dim DescrizioneOrganizzazione As String
                    Dim SIDFornitore As New Guid
                    Dim DescrizioneFornitore As String
                    Dim SIDContratto As New Guid
                    Dim DescrizioneContratto As String
                    Dim SIDTipoGruppoSupporto1 As New Guid
                    Dim DescrizioneTipoGruppoSupporto1 As String
                    Dim SIDTipoGruppoSupporto2 As New Guid
                    Dim DescrizioneTipoGruppoSupporto2 As String
                    Dim SIDGruppoSupporto As New Guid
                    Dim DescrizioneGruppoSupporto As String
                    ' DescrizioneOperatore is filled only by the two operator branches. The other
                    ' branches leave it unassigned and never read it.
                    Dim DescrizioneOperatore As String
                    ' StrSQL and both list titles start empty. A TipoNodo that matches none of
                    ' the Cases below leaves them that way, and the event at the end is still
                    ' raised with an empty query.
                    Dim StrSQL As String = ""
                    ' TitoloGrafico is set once in each branch and reaches the event unchanged.
                    ' Unlike the horizontal list title, it never carries the date range.
                    Dim TitoloGrafico As String = ""
                    ' TitoloListaVerticale is not touched by any Case. It is built after the
                    ' Select from the two dates alone, and then also appended to
                    ' TitoloListaOrizzontale.
                    Dim TitoloListaVerticale = ""
                    Dim TitoloListaOrizzontale As String = ""

                    ' Every Case builds the same three-level query; only the key columns
                    ' change. The keys selected and grouped at the inner and middle levels
                    ' must include every column the final where clause tests, because that
                    ' clause can only see the columns kept in QueryEsterna. Adding a filter
                    ' column therefore means adding it to all eleven branches and to the
                    ' middle level too.
                    Select Case TipoNodo
                        ' Two node types share this branch, so both must carry SIDOrganizzazione
                        ' in their Tag. The query keeps only the organisation and the day as keys,
                        ' which gives the widest grouping of all the branches: every supplier,
                        ' contract, group and operator of the organisation falls into the same
                        ' totals.
                        Case TipoNodoAlberoStruttura.Organizzazione, TipoNodoAlberoStruttura.GrafSupportoVal
                            ' The organisation id is the only key this branch reads. It is used
                            ' both for the description lookup and, quoted as a Guid literal, in
                            ' the where clause.
                            SIDOrganizzazione = NodoCorrente.Tag.SIDOrganizzazione
                            ' The lookup runs before any SQL is built and is given the node's own
                            ' server and database. The description is fetched here even though
                            ' this method never runs the query it builds.
                            DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(StrServerConnessione, StrDBConnessione, SIDOrganizzazione)
                            ' The chart title has the shape Valutazione_per, a space, the
                            ' Organizzazione resource in lower case, a space, then the
                            ' description. ToLower applies the casing rules of the current
                            ' culture.
                            TitoloGrafico = My.Resources.Valutazione_per & " " & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione
                            ' The horizontal title is built from the same pieces as the chart
                            ' title. After the Select it gains ". " and the vertical title with
                            ' the date range.
                            TitoloListaOrizzontale = My.Resources.Valutazione_per & " " & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione
                            ' Outer level: sums the per-day rows of QueryEsterna into one row
                            ' of eleven counts, ChiamateVoto00Totali to ChiamateVoto10Totali,
                            ' one for each score from 0 to 10. There is no group by here, so
                            ' exactly one row always comes back. When no row passes the
                            ' filter, every column is NULL rather than 0.
                            StrSQL = "select sum(ChiamateVoto00Totali) as ChiamateVoto00Totali,"
                            ' Each fragment opens with its own spaces, so consecutive pieces join
                            ' into valid SQL. "...as ChiamateVoto00Totali," followed by "
                            ' sum(ChiamateVoto01Totali)..." reads as one select list. If a
                            ' fragment that starts with a keyword lost its leading space, that
                            ' keyword would fuse with the last word of the previous fragment.
                            StrSQL = StrSQL & "   sum(ChiamateVoto01Totali) as ChiamateVoto01Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto02Totali) as ChiamateVoto02Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto03Totali) as ChiamateVoto03Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto04Totali) as ChiamateVoto04Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto05Totali) as ChiamateVoto05Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto06Totali) as ChiamateVoto06Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto07Totali) as ChiamateVoto07Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto08Totali) as ChiamateVoto08Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto09Totali) as ChiamateVoto09Totali,"
                            ' The eleventh column ends without a comma, because the next fragment
                            ' starts the from clause. The eleven aliases, in this order, are the
                            ' column names of the single result row that the event's handlers
                            ' receive in the query.
                            StrSQL = StrSQL & "   sum(ChiamateVoto10Totali) as ChiamateVoto10Totali"
                            ' Middle level (QueryEsterna): folds the per-score rows of each
                            ' key and day into a single row. Example: on one day 1 call scored
                            ' 2 and 3 calls scored 8. That gives two inner rows,
                            ' (0,0,1,0,0,0,0,0,0,0,0) and (0,0,0,0,0,0,0,0,3,0,0). This level
                            ' turns them into one row with ChiamateVoto02Totali = 1 and
                            ' ChiamateVoto08Totali = 3.
                            StrSQL = StrSQL & " from (select SIDOrganizzazione,"
                            ' DataValutazione here is already the date-only value produced by the
                            ' inner cast. Grouping on it merges all score rows of one key on one
                            ' day, and the date conditions later compare against this day value,
                            ' not against the original time of rating.
                            StrSQL = StrSQL & "         DataValutazione,"
                            ' Within one middle group, each score column gets at most one non-zero
                            ' inner row, because the inner branch for that score yields one row
                            ' per key and day. The sum therefore equals that row's count, or 0
                            ' when no call of that key and day had that score.
                            StrSQL = StrSQL & "         sum(ChiamateVoto00) as ChiamateVoto00Totali,"
                            StrSQL = StrSQL & "         sum(ChiamateVoto01) as ChiamateVoto01Totali,"
                            StrSQL = StrSQL & "         sum(ChiamateVoto02) as ChiamateVoto02Totali,"
                            StrSQL = StrSQL & "         sum(ChiamateVoto03) as ChiamateVoto03Totali,"
                            StrSQL = StrSQL & "         sum(ChiamateVoto04) as ChiamateVoto04Totali,"
                            StrSQL = StrSQL & "         sum(ChiamateVoto05) as ChiamateVoto05Totali,"
                            StrSQL = StrSQL & "         sum(ChiamateVoto06) as ChiamateVoto06Totali,"
                            StrSQL = StrSQL & "         sum(ChiamateVoto07) as ChiamateVoto07Totali,"
                            StrSQL = StrSQL & "         sum(ChiamateVoto08) as ChiamateVoto08Totali,"
                            StrSQL = StrSQL & "         sum(ChiamateVoto09) as ChiamateVoto09Totali,"
                            ' The last middle column has no comma; the next fragment opens the
                            ' inner derived table with "from (select".
                            StrSQL = StrSQL & "         sum(ChiamateVoto10) as ChiamateVoto10Totali"
                            ' Inner level (QueryInterna): one branch per score. Each branch
                            ' counts the calls with that Valutazione per key and day, and puts
                            ' 0 in the other ten columns. All eleven branches must list the
                            ' same columns in the same order, because union matches columns by
                            ' position. Calls whose Valutazione is NULL or outside 0 to 10
                            ' match no branch and are never counted. No branch has a node or
                            ' date filter, so every branch reads all of StoricoChiamate.
                            StrSQL = StrSQL & "       from (select SIDOrganizzazione,"
                            ' The cast drops the time of day, so all calls rated on the same
                            ' calendar day fall into one group. The select alias cannot be
                            ' used in group by, which is why the cast is written out again
                            ' there.
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            ' Example: three calls of one organisation rated 0 at 08:00, 12:30 and
                            ' 17:45 of the same day form one group after the cast, so this branch
                            ' returns one row for that organisation and day with ChiamateVoto00 =
                            ' 3 and zeros elsewhere.
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto00,"
                            ' count(*) yields an int, and the literal 0 used in the other
                            ' positions is an int as well, so each of the eleven count columns has
                            ' one type across all branches of the union. The constant zeros also
                            ' keep the columns aligned, so the middle level can pick each count
                            ' out of its own column.
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            ' Valutazione is compared with a plain integer literal. A row can
                            ' satisfy at most one of the eleven branch filters, so no call is
                            ' counted under two scores.
                            StrSQL = StrSQL & "             where Valutazione = 0"
                            ' A rated call whose DataValutazione is NULL falls into a group whose
                            ' date is NULL. With no date bound chosen, such a group passes the
                            ' where clause and is counted. With either bound chosen, the
                            ' comparison with NULL is not true, and the group is dropped.
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, cast(DataValutazione as date)"
                            ' This is union, not union all. Rows from different branches can
                            ' never be equal: each branch puts its count, which is at least 1,
                            ' in a different column. So the duplicate removal drops nothing.
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            ' Score 1 lands in the second count column. Example: one call rated 1
                            ' on a day gives (0,1,0,0,0,0,0,0,0,0,0) for that organisation and
                            ' day, which the middle level adds into ChiamateVoto01Totali.
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 1"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 2"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            ' The branches appear in ascending score order, but union does not
                            ' promise any row order in its result. The middle level does not need
                            ' one either, because it sums by key and day regardless of the order
                            ' in which the rows arrive.
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 3"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 4"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            ' The score 5 branch is the sixth and puts its count in the sixth
                            ' numeric column. In every branch, the two-digit suffix of each column
                            ' name equals the score that column counts, so ChiamateVoto05 counts
                            ' score 5.
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 5"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 6"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            ' Supporting another score would need one more branch here, one more
                            ' column in every existing branch, and one more sum at the middle and
                            ' outer levels, repeated in all eight Cases. Otherwise the union would
                            ' no longer line up.
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 7"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 8"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 9"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            ' The score 10 branch closes the sequence. Its count sits in the last
                            ' column, which the middle level reads as ChiamateVoto10 and the outer
                            ' select returns as ChiamateVoto10Totali.
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 10"
                            ' The inner derived table is closed here. Every derived table must
                            ' carry an alias, hence QueryInterna.
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, cast(DataValutazione as date)) as QueryInterna"
                            ' After this line the string ends with "as QueryEsterna". The
                            ' where clause, or the join for operator nodes, must follow
                            ' directly.
                            StrSQL = StrSQL & "	     group by SIDOrganizzazione, DataValutazione) as QueryEsterna"

                            ' Each bound is written as an ODBC timestamp escape, { ts
                            ' 'yyyy-mm-dd hh:mm:ss' }. The server reads this form the same way
                            ' whatever the language and date settings of the session.
                            If DataInizio <> DATA_DUMMY Then
                                ' Each part is left-padded to a fixed width. Year 987 gives
                                ' "0000987", whose last 4 characters are "0987". Month 3 gives
                                ' "003", whose last 2 are "03".
                                StrAnno = Strings.Right("0000" & DataInizio.Year, 4)
                                ' Month runs from 1 to 12, so two characters always hold it. Month
                                ' 11 gives "0011", whose last two characters are "11".
                                StrMese = Strings.Right("00" & DataInizio.Month, 2)
                                ' Day runs from 1 to 31. Day 7 becomes "007" and then "07", so the
                                ' literal always has the fixed yyyy-mm-dd shape.
                                StrGiorno = Strings.Right("00" & DataInizio.Day, 2)
                                ' The date conditions start with " and", so StrFiltroData is
                                ' only valid after the where clause built below. They test
                                ' QueryEsterna.DataValutazione, which holds the day only. The
                                ' start bound is therefore set to midnight of its day, so a
                                ' start of 14:30 on a given day still takes that day's row
                                ' (dated 00:00).
                                StrFiltroData = StrFiltroData & " and DataValutazione >= { ts '" & StrAnno & "-" & StrMese & "-" & StrGiorno & " 00:00:00' }"
                            End If

                            ' The end bound is tested independently of the start bound, so either
                            ' can be set alone. A start later than the end leaves no day that
                            ' passes both conditions, and then every outer sum comes back NULL.
                            If DataFine <> DATA_DUMMY Then
                                ' Date.Year lies between 1 and 9999, so keeping four characters
                                ' never drops a digit. The padding only adds leading zeros.
                                StrAnno = Strings.Right("0000" & DataFine.Year, 4)
                                StrMese = Strings.Right("00" & DataFine.Month, 2)
                                StrGiorno = Strings.Right("00" & DataFine.Day, 2)
                                ' Hour runs from 0 to 23, and minute and second from 0 to 59, so
                                ' two characters hold each. Example: 9 hours, 5 minutes and 0
                                ' seconds give "09", "05" and "00", written as 09:05:00.
                                StrOre = Strings.Right("00" & DataFine.Hour, 2)
                                StrMinuti = Strings.Right("00" & DataFine.Minute, 2)
                                ' Every QueryEsterna day is dated 00:00, so the time written here
                                ' never changes which days pass. An end at 00:00:00 and one at
                                ' 23:59:59 on the same day select the same rows.
                                StrSecondi = Strings.Right("00" & DataFine.Second, 2)
                                ' The upper bound uses the same midnight comparison. An end of
                                ' 09:15 on a given day still takes that whole day, because the
                                ' day's row is dated 00:00 and so is at or before the bound.
                                StrFiltroData = StrFiltroData & " and DataValutazione <= { ts '" & StrAnno & "-" & StrMese & "-" & StrGiorno & " " & StrOre & ":" & StrMinuti & ":" & StrSecondi & "' }"
                            End If

                            ' Guid.ToString returns the hyphenated form, 32 hex digits in
                            ' groups of 8-4-4-4-12. It is quoted here as a string literal.
                            StrFiltro = StrFiltro & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The node condition opens the where clause, and the date
                            ' conditions go after it because each of them begins with " and".
                            StrFiltro = StrFiltro & StrFiltroData

                            ' The where clause runs on the grouped QueryEsterna rows, not on
                            ' StoricoChiamate. Every calendar day of every key is counted
                            ' first, and only then are the rows outside the node and dates
                            ' discarded.
                            StrSQL = StrSQL & StrFiltro

                        ' Supplier node: the same query, with SIDFornitoreSupporto kept at
                        ' every level. The Tag's SIDFornitore is compared with that column.
                        Case TipoNodoAlberoStruttura.Fornitore, TipoNodoAlberoStruttura.GraficoOrganizzazioneValutazioni

                            ' The organisation id is read as well as the supplier id, because the
                            ' supplier lookup and the where clause both need the pair.
                            SIDOrganizzazione = NodoCorrente.Tag.SIDOrganizzazione
                            SIDFornitore = NodoCorrente.Tag.SIDFornitore
                            ' Both descriptions come from the node's own server and database.
                            ' The titles join them as organisation/supplier.
                            DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(StrServerConnessione, StrDBConnessione, SIDOrganizzazione)
                            ' The supplier lookup receives the organisation id together with the
                            ' supplier id, so it depends on the organisation read just above.
                            DescrizioneFornitore = ModuliComuni_internal.LeggiDescrizioneFornitore(StrServerConnessione, StrDBConnessione, SIDOrganizzazione, SIDFornitore)
                            ' Example of the shape: organisation description A and supplier
                            ' description B give a title ending in "A/B", after the lower-cased
                            ' Fornitore resource that names the level.
                            TitoloGrafico = My.Resources.Valutazione_per & " " & My.Resources.Fornitore.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneFornitore
                            TitoloListaOrizzontale = My.Resources.Valutazione_per & " " & My.Resources.Fornitore.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneFornitore
                            ' Assigning with = instead of appending starts the text afresh, so
                            ' from here on StrSQL holds only this branch's query.
                            StrSQL = "select sum(ChiamateVoto00Totali) as ChiamateVoto00Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto01Totali) as ChiamateVoto01Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto02Totali) as ChiamateVoto02Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto03Totali) as ChiamateVoto03Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto04Totali) as ChiamateVoto04Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto05Totali) as ChiamateVoto05Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto06Totali) as ChiamateVoto06Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto07Totali) as ChiamateVoto07Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto08Totali) as ChiamateVoto08Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto09Totali) as ChiamateVoto09Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto10Totali) as ChiamateVoto10Totali"
                            StrSQL = StrSQL & " from (select SIDOrganizzazione,"
                            ' SIDFornitoreSupporto is carried up from the inner level so that the
                            ' where clause can test it. The middle level then has one row per
                            ' organisation, supplier and day.
                            StrSQL = StrSQL & "         SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "         DataValutazione,"
                            ' Some fragments contain tab characters. To SQL these are whitespace
                            ' like the spaces elsewhere, so the layout of the text has no effect
                            ' on the query.
                            StrSQL = StrSQL & "		     sum(ChiamateVoto00) as ChiamateVoto00Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto01) as ChiamateVoto01Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto02) as ChiamateVoto02Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto03) as ChiamateVoto03Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto04) as ChiamateVoto04Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto05) as ChiamateVoto05Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto06) as ChiamateVoto06Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto07) as ChiamateVoto07Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto08) as ChiamateVoto08Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto09) as ChiamateVoto09Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto10) as ChiamateVoto10Totali"
                            StrSQL = StrSQL & "       from (select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            ' count(*) here counts calls per organisation, supplier and day. The
                            ' same supplier id under two different organisations gives two
                            ' separate rows, and the organisation condition in the where clause
                            ' picks between them.
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 0"
                            ' Grouping by supplier keeps one supplier's calls apart from
                            ' another's. Example: on one day supplier P gets 2 calls rated 0 and
                            ' supplier Q gets 1. This branch yields two rows, and only P's row
                            ' survives when P is the node's supplier.
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 1"
                            ' Calls whose SIDFornitoreSupporto is NULL form their own groups here.
                            ' The equality test with the node's supplier is not true for NULL, so
                            ' those calls are never part of a supplier's totals.
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "                SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 2"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 3"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 4"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 5"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 6"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 7"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 8"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 9"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 10"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataValutazione as date)) as QueryInterna"
                            ' For this branch, QueryEsterna exposes SIDOrganizzazione,
                            ' SIDFornitoreSupporto and DataValutazione besides the eleven totals.
                            ' Those three are the only names the where clause below can test.
                            StrSQL = StrSQL & "	     group by SIDOrganizzazione, SIDFornitoreSupporto, DataValutazione) as QueryEsterna"

                            ' The start condition has the same text in every branch; only the key
                            ' conditions before it differ. With both dates set, StrFiltroData
                            ' reads " and DataValutazione >= {...} and DataValutazione <= {...}",
                            ' in that order.
                            If DataInizio <> DATA_DUMMY Then
                                StrAnno = Strings.Right("0000" & DataInizio.Year, 4)
                                StrMese = Strings.Right("00" & DataInizio.Month, 2)
                                StrGiorno = Strings.Right("00" & DataInizio.Day, 2)
                                StrFiltroData = StrFiltroData & " and DataValutazione >= { ts '" & StrAnno & "-" & StrMese & "-" & StrGiorno & " 00:00:00' }"
                            End If

                            ' If only the end date is set, StrFiltroData holds a single condition
                            ' starting with " and". That is still valid SQL, because the supplier
                            ' where clause always comes before it.
                            If DataFine <> DATA_DUMMY Then
                                StrAnno = Strings.Right("0000" & DataFine.Year, 4)
                                StrMese = Strings.Right("00" & DataFine.Month, 2)
                                StrGiorno = Strings.Right("00" & DataFine.Day, 2)
                                StrOre = Strings.Right("00" & DataFine.Hour, 2)
                                StrMinuti = Strings.Right("00" & DataFine.Minute, 2)
                                StrSecondi = Strings.Right("00" & DataFine.Second, 2)
                                StrFiltroData = StrFiltroData & " and DataValutazione <= { ts '" & StrAnno & "-" & StrMese & "-" & StrGiorno & " " & StrOre & ":" & StrMinuti & ":" & StrSecondi & "' }"
                            End If

                            ' The where clause opens with the organisation, and the supplier
                            ' condition follows with "and". Both must hold for a day row to reach
                            ' the outer sums.
                            StrFiltro = StrFiltro & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' SIDFornitoreSupporto can be tested here only because both
                            ' grouping levels above keep it.
                            StrFiltro = StrFiltro & "   and SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                            ' The date conditions are attached last, after both key conditions.
                            StrFiltro = StrFiltro & StrFiltroData

                            ' After this append the query ends. There is no order by or further
                            ' group by, since the outer select returns a single row.
                            StrSQL = StrSQL & StrFiltro

                        ' Contract node: SIDContratto is added under organisation and
                        ' supplier, and all three keys are grouped and tested together.
                        Case TipoNodoAlberoStruttura.ContrattoSupporto

                            ' This node type must carry three ids in its Tag: organisation,
                            ' supplier and contract. All three are compared in the where clause,
                            ' so a contract is counted only under its own supplier and
                            ' organisation.
                            SIDOrganizzazione = NodoCorrente.Tag.SIDOrganizzazione
                            SIDFornitore = NodoCorrente.Tag.SIDFornitore
                            SIDContratto = NodoCorrente.Tag.SIDContratto
                            DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(StrServerConnessione, StrDBConnessione, SIDOrganizzazione)
                            ' The supplier description is read separately from the contract
                            ' description, so the title can show the full
                            ' organisation/supplier/contract path.
                            DescrizioneFornitore = ModuliComuni_internal.LeggiDescrizioneFornitore(StrServerConnessione, StrDBConnessione, SIDOrganizzazione, SIDFornitore)
                            ' The contract description is looked up with the full chain of
                            ' ids: organisation, supplier and contract.
                            DescrizioneContratto = ModuliComuni_internal.LeggiDescrizioneContratto350(StrServerConnessione, StrDBConnessione, SIDOrganizzazione, SIDFornitore, SIDContratto)
                            ' Example of the shape: descriptions A, B and C give a title ending in
                            ' "A/B/C", after the lower-cased Contratto resource.
                            TitoloGrafico = My.Resources.Valutazione_per & " " & My.Resources.Contratto.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneFornitore & "/" & DescrizioneContratto
                            TitoloListaOrizzontale = My.Resources.Valutazione_per & " " & My.Resources.Contratto.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneFornitore & "/" & DescrizioneContratto
                            ' The outer select is the same eleven sums as in the other branches.
                            ' Only the key columns of the two inner levels change from one Case to
                            ' the next.
                            StrSQL = "select sum(ChiamateVoto00Totali) as ChiamateVoto00Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto01Totali) as ChiamateVoto01Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto02Totali) as ChiamateVoto02Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto03Totali) as ChiamateVoto03Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto04Totali) as ChiamateVoto04Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto05Totali) as ChiamateVoto05Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto06Totali) as ChiamateVoto06Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto07Totali) as ChiamateVoto07Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto08Totali) as ChiamateVoto08Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto09Totali) as ChiamateVoto09Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto10Totali) as ChiamateVoto10Totali"
                            StrSQL = StrSQL & " from (select SIDOrganizzazione,"
                            StrSQL = StrSQL & "         SIDFornitoreSupporto,"
                            ' SIDContratto joins the middle keys, so a middle row stands for one
                            ' organisation, supplier, contract and day.
                            StrSQL = StrSQL & "         SIDContratto,"
                            StrSQL = StrSQL & "         DataValutazione,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto00) as ChiamateVoto00Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto01) as ChiamateVoto01Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto02) as ChiamateVoto02Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto03) as ChiamateVoto03Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto04) as ChiamateVoto04Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto05) as ChiamateVoto05Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto06) as ChiamateVoto06Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto07) as ChiamateVoto07Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto08) as ChiamateVoto08Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto09) as ChiamateVoto09Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto10) as ChiamateVoto10Totali"
                            StrSQL = StrSQL & "       from (select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            ' At this level the contract column comes straight from
                            ' StoricoChiamate, so the where clause ends up comparing the stored
                            ' contract id with the Tag's SIDContratto.
                            StrSQL = StrSQL & "               SIDContratto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 0"
                            ' Example: on one day, contract K under supplier S has 4 calls rated
                            ' 0, and contract L under the same supplier has 1. This branch gives
                            ' two rows, one counting 4 for K and one counting 1 for L, and the
                            ' where clause later keeps K's row only when K is the node's contract.
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               SIDContratto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 1"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               SIDContratto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 2"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               SIDContratto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 3"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               SIDContratto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 4"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               SIDContratto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 5"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               SIDContratto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 6"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               SIDContratto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 7"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               SIDContratto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 8"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               SIDContratto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 9"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDFornitoreSupporto,"
                            StrSQL = StrSQL & "               SIDContratto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 10"
                            ' Four grouping columns close the inner table here: organisation,
                            ' supplier, contract and the cast date.
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataValutazione as date)) as QueryInterna"
                            ' QueryEsterna for contracts exposes the three ids and the day, and
                            ' the where clause tests all three ids.
                            StrSQL = StrSQL & "	     group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, DataValutazione) as QueryEsterna"

                            ' The bound parts come from the numeric properties of the Date, so the
                            ' literal does not depend on how the current culture formats dates.
                            ' Only the digits and separators written here reach the server.
                            If DataInizio <> DATA_DUMMY Then
                                StrAnno = Strings.Right("0000" & DataInizio.Year, 4)
                                StrMese = Strings.Right("00" & DataInizio.Month, 2)
                                StrGiorno = Strings.Right("00" & DataInizio.Day, 2)
                                StrFiltroData = StrFiltroData & " and DataValutazione >= { ts '" & StrAnno & "-" & StrMese & "-" & StrGiorno & " 00:00:00' }"
                            End If

                            ' Each date block appends to StrFiltroData instead of assigning it.
                            ' That is why the end condition lands after the start condition rather
                            ' than replacing it.
                            If DataFine <> DATA_DUMMY Then
                                StrAnno = Strings.Right("0000" & DataFine.Year, 4)
                                StrMese = Strings.Right("00" & DataFine.Month, 2)
                                StrGiorno = Strings.Right("00" & DataFine.Day, 2)
                                StrOre = Strings.Right("00" & DataFine.Hour, 2)
                                StrMinuti = Strings.Right("00" & DataFine.Minute, 2)
                                StrSecondi = Strings.Right("00" & DataFine.Second, 2)
                                StrFiltroData = StrFiltroData & " and DataValutazione <= { ts '" & StrAnno & "-" & StrMese & "-" & StrGiorno & " " & StrOre & ":" & StrMinuti & ":" & StrSecondi & "' }"
                            End If

                            ' The organisation condition opens the where clause, and the supplier
                            ' and contract conditions follow, each starting with "and".
                            StrFiltro = StrFiltro & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            StrFiltro = StrFiltro & "   and SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                            ' The contract test is the last key condition. StrFiltroData, if not
                            ' empty, follows it directly.
                            StrFiltro = StrFiltro & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                            StrFiltro = StrFiltro & StrFiltroData

                            ' With the where clause appended, the contract query is complete, and
                            ' control leaves the Select.
                            StrSQL = StrSQL & StrFiltro

                        ' First-level group type node: only SIDTipoGruppoSupporto1 is kept
                        ' alongside the organisation.
                        Case TipoNodoAlberoStruttura.GruppoSupportoTipo

                            ' This node type carries the organisation and a first-level group type
                            ' id. Supplier and contract play no part here; calls are split by
                            ' SIDTipoGruppoSupporto1 instead.
                            SIDOrganizzazione = NodoCorrente.Tag.SIDOrganizzazione
                            SIDTipoGruppoSupporto1 = NodoCorrente.Tag.SIDTipoGruppoSupporto1
                            ' The organisation description is looked up first, because the title
                            ' starts with it.
                            DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(StrServerConnessione, StrDBConnessione, SIDOrganizzazione)
                            ' The first-level type description is looked up with the organisation
                            ' id as well as the type id.
                            DescrizioneTipoGruppoSupporto1 = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto1(StrServerConnessione, StrDBConnessione, SIDOrganizzazione, SIDTipoGruppoSupporto1)
                            ' Example of the shape: organisation A and first-level type T give a
                            ' title ending in "A/T", after the lower-cased
                            ' Tipo_di_gruppo_di_supporto_di_primo_livello resource.
                            TitoloGrafico = My.Resources.Valutazione_per & " " & My.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneTipoGruppoSupporto1
                            TitoloListaOrizzontale = My.Resources.Valutazione_per & " " & My.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneTipoGruppoSupporto1
                            StrSQL = "select sum(ChiamateVoto00Totali) as ChiamateVoto00Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto01Totali) as ChiamateVoto01Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto02Totali) as ChiamateVoto02Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto03Totali) as ChiamateVoto03Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto04Totali) as ChiamateVoto04Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto05Totali) as ChiamateVoto05Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto06Totali) as ChiamateVoto06Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto07Totali) as ChiamateVoto07Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto08Totali) as ChiamateVoto08Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto09Totali) as ChiamateVoto09Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto10Totali) as ChiamateVoto10Totali"
                            StrSQL = StrSQL & " from (select SIDOrganizzazione,"
                            ' Only SIDTipoGruppoSupporto1 is kept as a group key beside the
                            ' organisation. All second-level types and groups under that
                            ' first-level type are therefore summed into one middle row per day.
                            StrSQL = StrSQL & "         SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "         DataValutazione,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto00) as ChiamateVoto00Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto01) as ChiamateVoto01Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto02) as ChiamateVoto02Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto03) as ChiamateVoto03Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto04) as ChiamateVoto04Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto05) as ChiamateVoto05Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto06) as ChiamateVoto06Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto07) as ChiamateVoto07Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto08) as ChiamateVoto08Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto09) as ChiamateVoto09Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto10) as ChiamateVoto10Totali"
                            StrSQL = StrSQL & "       from (select SIDOrganizzazione,"
                            ' Every inner branch of this Case selects the first-level type in
                            ' second position, right after the organisation, and groups by the
                            ' same two columns plus the day.
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 0"
                            ' Example: calls rated 0 on one day under first-level type T, spread
                            ' over two groups of different second-level types, still form one row
                            ' here, because neither the second-level type nor the group is a
                            ' grouping key.
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 1"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "                SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 2"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 3"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 4"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 5"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 6"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 7"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 8"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 9"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 10"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataValutazione as date)) as QueryInterna"
                            ' QueryEsterna here exposes the organisation, the first-level type and
                            ' the day, and the where clause tests the first two.
                            StrSQL = StrSQL & "	     group by SIDOrganizzazione, SIDTipoGruppoSupporto1, DataValutazione) as QueryEsterna"

                            ' In every branch the start block runs before the end block, so the
                            ' start condition, when present, is always the first date condition in
                            ' the text.
                            If DataInizio <> DATA_DUMMY Then
                                StrAnno = Strings.Right("0000" & DataInizio.Year, 4)
                                StrMese = Strings.Right("00" & DataInizio.Month, 2)
                                StrGiorno = Strings.Right("00" & DataInizio.Day, 2)
                                StrFiltroData = StrFiltroData & " and DataValutazione >= { ts '" & StrAnno & "-" & StrMese & "-" & StrGiorno & " 00:00:00' }"
                            End If

                            ' When only the end date is set, StrAnno, StrMese and StrGiorno are
                            ' written for the first time in this block, since the skipped start
                            ' block left them empty.
                            If DataFine <> DATA_DUMMY Then
                                StrAnno = Strings.Right("0000" & DataFine.Year, 4)
                                StrMese = Strings.Right("00" & DataFine.Month, 2)
                                StrGiorno = Strings.Right("00" & DataFine.Day, 2)
                                StrOre = Strings.Right("00" & DataFine.Hour, 2)
                                StrMinuti = Strings.Right("00" & DataFine.Minute, 2)
                                StrSecondi = Strings.Right("00" & DataFine.Second, 2)
                                StrFiltroData = StrFiltroData & " and DataValutazione <= { ts '" & StrAnno & "-" & StrMese & "-" & StrGiorno & " " & StrOre & ":" & StrMinuti & ":" & StrSecondi & "' }"
                            End If

                            ' The organisation test opens the where clause exactly as in the other
                            ' branches.
                            StrFiltro = StrFiltro & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' No second-level condition follows the first-level one, so every
                            ' second-level type and group beneath it counts toward the totals.
                            StrFiltro = StrFiltro & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                            StrFiltro = StrFiltro & StrFiltroData

                            ' The first-level type query ends here, with the key and date
                            ' conditions in place.
                            StrSQL = StrSQL & StrFiltro

                        ' Second-level group type node: both type levels are kept, and the
                        ' where clause tests the first level as well as the second.
                        Case TipoNodoAlberoStruttura.GruppoSupportoTipo2

                            ' This node type carries three ids: organisation, first-level type and
                            ' second-level type. All three are grouped and tested.
                            SIDOrganizzazione = NodoCorrente.Tag.SIDOrganizzazione
                            SIDTipoGruppoSupporto1 = NodoCorrente.Tag.SIDTipoGruppoSupporto1
                            SIDTipoGruppoSupporto2 = NodoCorrente.Tag.SIDTipoGruppoSupporto2
                            DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(StrServerConnessione, StrDBConnessione, SIDOrganizzazione)
                            ' The first-level type description is read first, because the
                            ' second-level lookup needs the same first-level id and the title
                            ' shows both.
                            DescrizioneTipoGruppoSupporto1 = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto1(StrServerConnessione, StrDBConnessione, SIDOrganizzazione, SIDTipoGruppoSupporto1)
                            ' The second-level description lookup receives the whole chain,
                            ' organisation, first-level type and second-level type, not just its
                            ' own id.
                            DescrizioneTipoGruppoSupporto2 = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto2(StrServerConnessione, StrDBConnessione, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2)
                            ' Example of the shape: A, T1 and T2 give a title ending in "A/T1/T2",
                            ' after the lower-cased Tipo_di_gruppo_di_supporto_di_secondo_livello
                            ' resource.
                            TitoloGrafico = My.Resources.Valutazione_per & " " & My.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneTipoGruppoSupporto1 & "/" & DescrizioneTipoGruppoSupporto2
                            TitoloListaOrizzontale = My.Resources.Valutazione_per & " " & My.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneTipoGruppoSupporto1 & "/" & DescrizioneTipoGruppoSupporto2
                            StrSQL = "select sum(ChiamateVoto00Totali) as ChiamateVoto00Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto01Totali) as ChiamateVoto01Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto02Totali) as ChiamateVoto02Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto03Totali) as ChiamateVoto03Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto04Totali) as ChiamateVoto04Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto05Totali) as ChiamateVoto05Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto06Totali) as ChiamateVoto06Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto07Totali) as ChiamateVoto07Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto08Totali) as ChiamateVoto08Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto09Totali) as ChiamateVoto09Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto10Totali) as ChiamateVoto10Totali"
                            StrSQL = StrSQL & " from (select SIDOrganizzazione,"
                            StrSQL = StrSQL & "         SIDTipoGruppoSupporto1,"
                            ' SIDTipoGruppoSupporto2 is kept beside the first-level type. Both
                            ' must survive to QueryEsterna, because the where clause tests both.
                            StrSQL = StrSQL & "         SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "         DataValutazione,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto00) as ChiamateVoto00Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto01) as ChiamateVoto01Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto02) as ChiamateVoto02Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto03) as ChiamateVoto03Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto04) as ChiamateVoto04Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto05) as ChiamateVoto05Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto06) as ChiamateVoto06Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto07) as ChiamateVoto07Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto08) as ChiamateVoto08Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto09) as ChiamateVoto09Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto10) as ChiamateVoto10Totali"
                            StrSQL = StrSQL & "       from (select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            ' The inner select lists organisation, first-level type, second-level
                            ' type and date in the same order as the middle level, in each of the
                            ' eleven branches.
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 0"
                            ' Example: 2 calls rated 0 under second-level type U and 1 under
                            ' another second-level type V of the same first-level type give two
                            ' rows for that day. Only the row of the node's second-level type
                            ' passes the where clause.
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 1"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 2"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 3"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 4"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 5"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 6"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 7"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 8"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 9"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 10"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataValutazione as date)) as QueryInterna"
                            ' QueryEsterna here exposes organisation, both type levels and the
                            ' day.
                            StrSQL = StrSQL & "	     group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, DataValutazione) as QueryEsterna"

                            ' Start and end may fall on the same day. Then both conditions select
                            ' exactly that day's row, since its 00:00 time meets >= midnight and
                            ' is at or before the end time.
                            If DataInizio <> DATA_DUMMY Then
                                StrAnno = Strings.Right("0000" & DataInizio.Year, 4)
                                StrMese = Strings.Right("00" & DataInizio.Month, 2)
                                StrGiorno = Strings.Right("00" & DataInizio.Day, 2)
                                StrFiltroData = StrFiltroData & " and DataValutazione >= { ts '" & StrAnno & "-" & StrMese & "-" & StrGiorno & " 00:00:00' }"
                            End If

                            If DataFine <> DATA_DUMMY Then
                                StrAnno = Strings.Right("0000" & DataFine.Year, 4)
                                StrMese = Strings.Right("00" & DataFine.Month, 2)
                                StrGiorno = Strings.Right("00" & DataFine.Day, 2)
                                StrOre = Strings.Right("00" & DataFine.Hour, 2)
                                StrMinuti = Strings.Right("00" & DataFine.Minute, 2)
                                StrSecondi = Strings.Right("00" & DataFine.Second, 2)
                                StrFiltroData = StrFiltroData & " and DataValutazione <= { ts '" & StrAnno & "-" & StrMese & "-" & StrGiorno & " " & StrOre & ":" & StrMinuti & ":" & StrSecondi & "' }"
                            End If

                            ' The key conditions for this node are the organisation plus both type
                            ' levels, three equality tests joined by "and".
                            StrFiltro = StrFiltro & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            StrFiltro = StrFiltro & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                            StrFiltro = StrFiltro & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                            StrFiltro = StrFiltro & StrFiltroData

                            ' The second-level type query ends here.
                            StrSQL = StrSQL & StrFiltro

                        ' Support group node: both type levels and SIDGruppoSupporto are kept,
                        ' and all four keys with the organisation are tested.
                        Case TipoNodoAlberoStruttura.GruppoSupporto, TipoNodoAlberoStruttura.GraficoValutazione

                            ' Two node types reach this branch, and both must carry organisation,
                            ' both type ids and SIDGruppoSupporto in their Tag.
                            SIDOrganizzazione = NodoCorrente.Tag.SIDOrganizzazione
                            SIDTipoGruppoSupporto1 = NodoCorrente.Tag.SIDTipoGruppoSupporto1
                            SIDTipoGruppoSupporto2 = NodoCorrente.Tag.SIDTipoGruppoSupporto2
                            SIDGruppoSupporto = NodoCorrente.Tag.SIDGruppoSupporto
                            ' Four descriptions are read in turn, from the organisation down to
                            ' the group, and each lookup gets every id above it in the chain.
                            DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(StrServerConnessione, StrDBConnessione, SIDOrganizzazione)
                            DescrizioneTipoGruppoSupporto1 = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto1(StrServerConnessione, StrDBConnessione, SIDOrganizzazione, SIDTipoGruppoSupporto1)
                            DescrizioneTipoGruppoSupporto2 = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto2(StrServerConnessione, StrDBConnessione, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2)
                            ' The group description lookup receives the full chain of four ids.
                            DescrizioneGruppoSupporto = ModuliComuni_internal.LeggiDescrizioneGruppoSupporto350(StrServerConnessione, StrDBConnessione, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)
                            ' Example of the shape: A, T1, T2 and G give a title ending in
                            ' "A/T1/T2/G", after the lower-cased Gruppo_di_supporto resource.
                            TitoloGrafico = My.Resources.Valutazione_per & " " & My.Resources.Gruppo_di_supporto.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneTipoGruppoSupporto1 & "/" & DescrizioneTipoGruppoSupporto2 & "/" & DescrizioneGruppoSupporto
                            TitoloListaOrizzontale = My.Resources.Valutazione_per & " " & My.Resources.Gruppo_di_supporto.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneTipoGruppoSupporto1 & "/" & DescrizioneTipoGruppoSupporto2 & "/" & DescrizioneGruppoSupporto
                            StrSQL = "select sum(ChiamateVoto00Totali) as ChiamateVoto00Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto01Totali) as ChiamateVoto01Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto02Totali) as ChiamateVoto02Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto03Totali) as ChiamateVoto03Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto04Totali) as ChiamateVoto04Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto05Totali) as ChiamateVoto05Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto06Totali) as ChiamateVoto06Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto07Totali) as ChiamateVoto07Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto08Totali) as ChiamateVoto08Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto09Totali) as ChiamateVoto09Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto10Totali) as ChiamateVoto10Totali"
                            StrSQL = StrSQL & " from (select SIDOrganizzazione,"
                            StrSQL = StrSQL & "         SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "         SIDTipoGruppoSupporto2,"
                            ' SIDGruppoSupporto is the fourth key, so the middle level has one row
                            ' per group and day.
                            StrSQL = StrSQL & "         SIDGruppoSupporto,"
                            StrSQL = StrSQL & "         DataValutazione,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto00) as ChiamateVoto00Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto01) as ChiamateVoto01Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto02) as ChiamateVoto02Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto03) as ChiamateVoto03Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto04) as ChiamateVoto04Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto05) as ChiamateVoto05Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto06) as ChiamateVoto06Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto07) as ChiamateVoto07Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto08) as ChiamateVoto08Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto09) as ChiamateVoto09Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto10) as ChiamateVoto10Totali"
                            StrSQL = StrSQL & "       from (select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            ' The group column is taken straight from StoricoChiamate in every
                            ' inner branch, so the totals reflect the group recorded on each call.
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 0"
                            ' Example: one group with 3 calls rated 0 and 2 calls rated 1 on a day
                            ' yields two inner rows, which the middle level merges into
                            ' (3,2,0,0,0,0,0,0,0,0,0) for that group and day.
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 1"
                            ' Operators play no part in this branch, so every call of the group
                            ' counts, whoever it was assigned to.
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 2"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 3"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 4"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 5"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 6"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 7"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 8"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 9"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 10"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataValutazione as date)) as QueryInterna"
                            ' QueryEsterna here exposes the four group keys and the day.
                            StrSQL = StrSQL & "	     group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, DataValutazione) as QueryEsterna"

                            ' The group branch builds its date conditions the same way as the
                            ' others. Only the four key conditions placed before them differ.
                            If DataInizio <> DATA_DUMMY Then
                                StrAnno = Strings.Right("0000" & DataInizio.Year, 4)
                                StrMese = Strings.Right("00" & DataInizio.Month, 2)
                                StrGiorno = Strings.Right("00" & DataInizio.Day, 2)
                                StrFiltroData = StrFiltroData & " and DataValutazione >= { ts '" & StrAnno & "-" & StrMese & "-" & StrGiorno & " 00:00:00' }"
                            End If

                            If DataFine <> DATA_DUMMY Then
                                StrAnno = Strings.Right("0000" & DataFine.Year, 4)
                                StrMese = Strings.Right("00" & DataFine.Month, 2)
                                StrGiorno = Strings.Right("00" & DataFine.Day, 2)
                                StrOre = Strings.Right("00" & DataFine.Hour, 2)
                                StrMinuti = Strings.Right("00" & DataFine.Minute, 2)
                                StrSecondi = Strings.Right("00" & DataFine.Second, 2)
                                StrFiltroData = StrFiltroData & " and DataValutazione <= { ts '" & StrAnno & "-" & StrMese & "-" & StrGiorno & " " & StrOre & ":" & StrMinuti & ":" & StrSecondi & "' }"
                            End If

                            ' Four equality tests select the group. The first is the organisation,
                            ' and the other three are added with "and".
                            StrFiltro = StrFiltro & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            StrFiltro = StrFiltro & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                            StrFiltro = StrFiltro & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                            ' The group test is the last key condition before any date conditions.
                            StrFiltro = StrFiltro & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                            StrFiltro = StrFiltro & StrFiltroData

                            ' The support group query ends here.
                            StrSQL = StrSQL & StrFiltro

                        ' Operator node inside a group: the calls are keyed by group type 1,
                        ' group type 2, group and assigned operator, all under the
                        ' organisation.
                        Case TipoNodoAlberoStruttura.OperatoreSupporto

                            ' This node type carries the full group path and the operator, and the
                            ' query keys on all five.
                            SIDOrganizzazione = NodoCorrente.Tag.SIDOrganizzazione
                            SIDTipoGruppoSupporto1 = NodoCorrente.Tag.SIDTipoGruppoSupporto1
                            SIDTipoGruppoSupporto2 = NodoCorrente.Tag.SIDTipoGruppoSupporto2
                            ' The group id is read as a Guid like the other keys, while the
                            ' operator comes from the Tag as a string.
                            SIDGruppoSupporto = NodoCorrente.Tag.SIDGruppoSupporto
                            ' Unlike the other keys, the operator id comes from the Tag as a
                            ' string, not as a Guid.
                            Dim StringaSIDOperatoreNT As String = NodoCorrente.Tag.StringaSIDOperatoreNT

                            ' Five lookups run in turn, from the organisation down to the
                            ' operator, each with every id above it.
                            DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(StrServerConnessione, StrDBConnessione, SIDOrganizzazione)
                            DescrizioneTipoGruppoSupporto1 = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto1(StrServerConnessione, StrDBConnessione, SIDOrganizzazione, SIDTipoGruppoSupporto1)
                            DescrizioneTipoGruppoSupporto2 = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto2(StrServerConnessione, StrDBConnessione, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2)
                            DescrizioneGruppoSupporto = ModuliComuni_internal.LeggiDescrizioneGruppoSupporto350(StrServerConnessione, StrDBConnessione, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)
                            ' The operator description lookup receives the full group path plus
                            ' the operator string.
                            DescrizioneOperatore = ModuliComuni_internal.LeggiDescrizioneOperatore350(StrServerConnessione, StrDBConnessione, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, StringaSIDOperatoreNT)
                            ' Example of the shape: A, T1, T2, G and O give a title ending in
                            ' "A/T1/T2/G/O", after the lower-cased Operatore resource.
                            TitoloGrafico = My.Resources.Valutazione_per & " " & My.Resources.Operatore.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneTipoGruppoSupporto1 & "/" & DescrizioneTipoGruppoSupporto2 & "/" & DescrizioneGruppoSupporto & "/" & DescrizioneOperatore
                            TitoloListaOrizzontale = My.Resources.Valutazione_per & " " & My.Resources.Operatore.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneTipoGruppoSupporto1 & "/" & DescrizioneTipoGruppoSupporto2 & "/" & DescrizioneGruppoSupporto & "/" & DescrizioneOperatore
                            StrSQL = "select sum(ChiamateVoto00Totali) as ChiamateVoto00Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto01Totali) as ChiamateVoto01Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto02Totali) as ChiamateVoto02Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto03Totali) as ChiamateVoto03Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto04Totali) as ChiamateVoto04Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto05Totali) as ChiamateVoto05Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto06Totali) as ChiamateVoto06Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto07Totali) as ChiamateVoto07Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto08Totali) as ChiamateVoto08Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto09Totali) as ChiamateVoto09Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto10Totali) as ChiamateVoto10Totali"
                            StrSQL = StrSQL & " from (select SIDOrganizzazione,"
                            StrSQL = StrSQL & "         SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "         SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "         SIDGruppoSupporto,"
                            ' SIDOperatoreNT at the middle level is the renamed
                            ' SIDOperatoreAssegnato from the inner level. It keeps that name so
                            ' the join can test QueryEsterna.SIDOperatoreNT.
                            StrSQL = StrSQL & "         SIDOperatoreNT,"
                            StrSQL = StrSQL & "         DataValutazione,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto00) as ChiamateVoto00Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto01) as ChiamateVoto01Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto02) as ChiamateVoto02Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto03) as ChiamateVoto03Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto04) as ChiamateVoto04Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto05) as ChiamateVoto05Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto06) as ChiamateVoto06Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto07) as ChiamateVoto07Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto08) as ChiamateVoto08Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto09) as ChiamateVoto09Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto10) as ChiamateVoto10Totali"
                            StrSQL = StrSQL & "       from (select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            ' SIDOperatoreAssegnato is renamed SIDOperatoreNT so the join
                            ' below can match the column of that name in
                            ' GruppiSupportoOperatori. The group by at the end of each branch
                            ' must still name SIDOperatoreAssegnato, because an alias is not
                            ' visible in the group by of the same select.
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 0"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 1"
                            ' Example: operator O handles 2 calls rated 1 in group G and 1 call
                            ' rated 1 in another group H on the same day. Grouping by group as
                            ' well as operator keeps these as two rows, and only the G row
                            ' survives the where clause.
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 2"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 3"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 4"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 5"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 6"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 7"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 8"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 9"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto1,"
                            StrSQL = StrSQL & "               SIDTipoGruppoSupporto2,"
                            StrSQL = StrSQL & "               SIDGruppoSupporto,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 10"
                            ' Six grouping columns close the inner table here, the five keys and
                            ' the cast date.
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataValutazione as date)) as QueryInterna"
                            ' The middle level groups by SIDOperatoreNT, the name the operator
                            ' column was given inside QueryInterna.
                            StrSQL = StrSQL & "	     group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreNT, DataValutazione) as QueryEsterna"

                            ' The join must sit between "as QueryEsterna" and the where
                            ' clause, which is why it is added to StrFiltro before the
                            ' conditions. It keeps only the outer rows whose five keys match a
                            ' row of GruppiSupportoOperatori. Calls of an operator with no
                            ' matching row there are not counted.
                            StrFiltro = StrFiltro & " inner join GruppiSupportoOperatori"
                            ' Each key of QueryEsterna is matched to the same-named column of
                            ' GruppiSupportoOperatori. If that table held two rows with the same
                            ' five values, each matching day row would appear twice and its counts
                            ' would be summed twice.
                            StrFiltro = StrFiltro & "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                            StrFiltro = StrFiltro & "   and QueryEsterna.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                            StrFiltro = StrFiltro & "   and QueryEsterna.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                            StrFiltro = StrFiltro & "   and QueryEsterna.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                            ' The closing parenthesis ends the on condition. The where clause is
                            ' appended after the date conditions are built.
                            StrFiltro = StrFiltro & "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"

                            ' In the operator branches the date conditions end up after the join
                            ' and the key conditions, because StrFiltro already holds the join
                            ' text when the where clause and StrFiltroData are added.
                            If DataInizio <> DATA_DUMMY Then
                                StrAnno = Strings.Right("0000" & DataInizio.Year, 4)
                                StrMese = Strings.Right("00" & DataInizio.Month, 2)
                                StrGiorno = Strings.Right("00" & DataInizio.Day, 2)
                                StrFiltroData = StrFiltroData & " and DataValutazione >= { ts '" & StrAnno & "-" & StrMese & "-" & StrGiorno & " 00:00:00' }"
                            End If

                            If DataFine <> DATA_DUMMY Then
                                StrAnno = Strings.Right("0000" & DataFine.Year, 4)
                                StrMese = Strings.Right("00" & DataFine.Month, 2)
                                StrGiorno = Strings.Right("00" & DataFine.Day, 2)
                                StrOre = Strings.Right("00" & DataFine.Hour, 2)
                                StrMinuti = Strings.Right("00" & DataFine.Minute, 2)
                                StrSecondi = Strings.Right("00" & DataFine.Second, 2)
                                StrFiltroData = StrFiltroData & " and DataValutazione <= { ts '" & StrAnno & "-" & StrMese & "-" & StrGiorno & " " & StrOre & ":" & StrMinuti & ":" & StrSecondi & "' }"
                            End If

                            ' The columns are qualified with QueryEsterna because
                            ' GruppiSupportoOperatori has columns with the same names. The
                            ' date conditions appended after this use plain DataValutazione,
                            ' which resolves to QueryEsterna only while
                            ' GruppiSupportoOperatori has no column of that name.
                            StrFiltro = StrFiltro & " where QueryEsterna.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' Each key condition is qualified with QueryEsterna, so it tests the
                            ' grouped call rows and not the columns of the joined table.
                            StrFiltro = StrFiltro & "   and QueryEsterna.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                            StrFiltro = StrFiltro & "   and QueryEsterna.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                            StrFiltro = StrFiltro & "   and QueryEsterna.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                            ' The operator value is inserted as it stands, without the quotes put
                            ' around the Guid keys. The text in the Tag's StringaSIDOperatoreNT
                            ' must therefore already be a complete SQL value expression for the
                            ' query to parse.
                            StrFiltro = StrFiltro & "   and QueryEsterna.SIDOperatoreNT = " & StringaSIDOperatoreNT
                            ' The date conditions follow the operator condition.
                            StrFiltro = StrFiltro & StrFiltroData

                            ' The grouped operator query ends here, with join, key conditions and
                            ' date conditions in that order.
                            StrSQL = StrSQL & StrFiltro

                        ' Operator node outside the group hierarchy: only the organisation and
                        ' the operator are kept and tested. Calls this operator handled in any
                        ' group or group type are counted together.
                        Case TipoNodoAlberoStruttura.OperatoreSupportoNT

                            SIDOrganizzazione = NodoCorrente.Tag.SIDOrganizzazione
                            SIDTipoGruppoSupporto1 = NodoCorrente.Tag.SIDTipoGruppoSupporto1
                            SIDTipoGruppoSupporto2 = NodoCorrente.Tag.SIDTipoGruppoSupporto2
                            SIDGruppoSupporto = NodoCorrente.Tag.SIDGruppoSupporto
                            ' The group ids are read from the Tag only to pass them to
                            ' LeggiDescrizioneOperatore350. The query below does not use them.
                            Dim StringaSIDOperatoreNT As String = NodoCorrente.Tag.StringaSIDOperatoreNT

                            ' Only two descriptions are read in this branch, the organisation and
                            ' the operator.
                            DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(StrServerConnessione, StrDBConnessione, SIDOrganizzazione)
                            ' LeggiDescrizioneOperatore350 is called with the same argument list
                            ' as in the grouped operator branch.
                            DescrizioneOperatore = ModuliComuni_internal.LeggiDescrizioneOperatore350(StrServerConnessione, StrDBConnessione, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, StringaSIDOperatoreNT)
                            ' This title shows only organisation/operator, with no group path,
                            ' unlike the operator node inside a group.
                            TitoloGrafico = My.Resources.Valutazione_per & " " & My.Resources.Operatore.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneOperatore
                            TitoloListaOrizzontale = My.Resources.Valutazione_per & " " & My.Resources.Operatore.ToLower & " " & DescrizioneOrganizzazione & "/" & DescrizioneOperatore
                            StrSQL = "select sum(ChiamateVoto00Totali) as ChiamateVoto00Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto01Totali) as ChiamateVoto01Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto02Totali) as ChiamateVoto02Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto03Totali) as ChiamateVoto03Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto04Totali) as ChiamateVoto04Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto05Totali) as ChiamateVoto05Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto06Totali) as ChiamateVoto06Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto07Totali) as ChiamateVoto07Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto08Totali) as ChiamateVoto08Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto09Totali) as ChiamateVoto09Totali,"
                            StrSQL = StrSQL & "   sum(ChiamateVoto10Totali) as ChiamateVoto10Totali"
                            StrSQL = StrSQL & " from (select SIDOrganizzazione,"
                            ' Only the organisation and the operator are middle keys, so one
                            ' operator's calls in all groups merge into one row per day.
                            StrSQL = StrSQL & "         SIDOperatoreNT,"
                            StrSQL = StrSQL & "         DataValutazione,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto00) as ChiamateVoto00Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto01) as ChiamateVoto01Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto02) as ChiamateVoto02Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto03) as ChiamateVoto03Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto04) as ChiamateVoto04Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto05) as ChiamateVoto05Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto06) as ChiamateVoto06Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto07) as ChiamateVoto07Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto08) as ChiamateVoto08Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto09) as ChiamateVoto09Totali,"
                            StrSQL = StrSQL & "		     sum(ChiamateVoto10) as ChiamateVoto10Totali"
                            StrSQL = StrSQL & "       from (select SIDOrganizzazione,"
                            ' The same rename as in the grouped branch lets the join below match
                            ' GruppiSupportoOperatori.SIDOperatoreNT by name.
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 0"
                            ' Example: an operator with 1 call rated 0 in group G and 2 in group H
                            ' on the same day gets a single row with ChiamateVoto00 = 3, because
                            ' neither group nor group type is a grouping key here.
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 1"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 2"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 3"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 4"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 5"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 6"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 7"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 8"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto09,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 9"
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataValutazione as date)"
                            StrSQL = StrSQL & "           union"
                            StrSQL = StrSQL & "             select SIDOrganizzazione,"
                            StrSQL = StrSQL & "               SIDOperatoreAssegnato as SIDOperatoreNT,"
                            StrSQL = StrSQL & "               cast(DataValutazione as date) as DataValutazione,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto00,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto01,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto02,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto03,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto04,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto05,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto06,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto07,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto08,"
                            StrSQL = StrSQL & "               0 as ChiamateVoto09,"
                            StrSQL = StrSQL & "               count(*) as ChiamateVoto10"
                            StrSQL = StrSQL & "             from StoricoChiamate"
                            StrSQL = StrSQL & "             where Valutazione = 10"
                            ' Three grouping columns close the inner table here: organisation,
                            ' assigned operator and the cast date.
                            StrSQL = StrSQL & "             group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataValutazione as date)) as QueryInterna"
                            ' QueryEsterna here exposes only the organisation, the operator and
                            ' the day besides the totals.
                            StrSQL = StrSQL & "	     group by SIDOrganizzazione, SIDOperatoreNT, DataValutazione) as QueryEsterna"

                            ' The join matches on organisation and operator only. An outer row
                            ' is kept when the operator has a row in GruppiSupportoOperatori
                            ' for that organisation, whatever group that row belongs to.
                            StrFiltro = StrFiltro & " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT from GruppiSupportoOperatori) as GruppiSupportoOperatori"
                            ' The distinct is what keeps the counts right. An operator listed in
                            ' three groups of one organisation, with 5 calls rated 7 on a day,
                            ' would match three rows and add 15 to ChiamateVoto07Totali. After
                            ' distinct it matches one row and adds 5.
                            StrFiltro = StrFiltro & "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                            ' The alias of the derived table repeats the table name, so
                            ' GruppiSupportoOperatori in the on condition refers to the distinct
                            ' organisation and operator pairs.
                            StrFiltro = StrFiltro & "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"

                            ' DataValutazione in these conditions is unqualified. The joined
                            ' derived table has only SIDOrganizzazione and SIDOperatoreNT, so the
                            ' name can refer only to QueryEsterna.
                            If DataInizio <> DATA_DUMMY Then
                                StrAnno = Strings.Right("0000" & DataInizio.Year, 4)
                                StrMese = Strings.Right("00" & DataInizio.Month, 2)
                                StrGiorno = Strings.Right("00" & DataInizio.Day, 2)
                                StrFiltroData = StrFiltroData & " and DataValutazione >= { ts '" & StrAnno & "-" & StrMese & "-" & StrGiorno & " 00:00:00' }"
                            End If

                            If DataFine <> DATA_DUMMY Then
                                StrAnno = Strings.Right("0000" & DataFine.Year, 4)
                                StrMese = Strings.Right("00" & DataFine.Month, 2)
                                StrGiorno = Strings.Right("00" & DataFine.Day, 2)
                                StrOre = Strings.Right("00" & DataFine.Hour, 2)
                                StrMinuti = Strings.Right("00" & DataFine.Minute, 2)
                                StrSecondi = Strings.Right("00" & DataFine.Second, 2)
                                StrFiltroData = StrFiltroData & " and DataValutazione <= { ts '" & StrAnno & "-" & StrMese & "-" & StrGiorno & " " & StrOre & ":" & StrMinuti & ":" & StrSecondi & "' }"
                            End If

                            ' The organisation and operator are qualified with QueryEsterna,
                            ' because the derived table has columns with the same names.
                            StrFiltro = StrFiltro & " where QueryEsterna.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' As in the grouped operator branch, the Tag's operator string is
                            ' placed into the SQL exactly as it stands.
                            StrFiltro = StrFiltro & "   and QueryEsterna.SIDOperatoreNT = " & StringaSIDOperatoreNT
                            ' The date conditions, if any, close the where clause.
                            StrFiltro = StrFiltro & StrFiltroData

                            ' The operator query ends here, and this is the last of the eight
                            ' branches.
                            StrSQL = StrSQL & StrFiltro

                    End Select

                    ' The vertical title covers four cases: both dates, start only, end only,
                    ' and neither. When there is no end date, today's date stands in. Dates
                    ' are joined through Visual Basic's Date-to-String conversion in the
                    ' current culture, so a value at exactly midnight shows no time part.
                    If DataInizio <> DATA_DUMMY Then
                        ' Visual Basic turns DataInizio into text during concatenation. With a
                        ' start chosen, the title reads Dati_a_partire_dal followed by that date,
                        ' then the end part.
                        TitoloListaVerticale = My.Resources.Dati_a_partire_dal & " " & DataInizio
                        If DataFine <> DATA_DUMMY Then
                            ' With both dates chosen, the text ends with the lower-cased Fino_a,
                            ' the end date and a full stop.
                            TitoloListaVerticale = TitoloListaVerticale & " " & My.Resources.Fino_a.ToLower & " " & DataFine & "."
                        Else
                            ' Date.Today appears only in the text. With no end date, the query
                            ' itself has no upper bound.
                            TitoloListaVerticale = TitoloListaVerticale & " " & My.Resources.Fino_a.ToLower & " " & Date.Today & "."
                        End If
                    Else
                        ' Without a start date the title switches to the Dati_fino_a resource,
                        ' since there is no lower bound to show.
                        If DataFine <> DATA_DUMMY Then
                            TitoloListaVerticale = My.Resources.Dati_fino_a & " " & DataFine & "."
                        Else
                            ' With neither date chosen, the title reports data up to today, while
                            ' the query covers every rated day of the node, including any dated
                            ' after today.
                            TitoloListaVerticale = My.Resources.Dati_fino_a & " " & Date.Today & "."
                        End If
                    End If
                    ' The horizontal title gets the date text only here. Until this line it
                    ' equals TitoloGrafico.
                    TitoloListaOrizzontale = TitoloListaOrizzontale & ". " & TitoloListaVerticale

                    ' This method never runs the query. It only hands the connection data, the
                    ' timeout, the SQL and the three titles to whatever handlers the event
                    ' has. With no handler attached, nothing further happens.
                    RaiseEvent RichiestaQueryGraficoValutazioneTicket(StrServerConnessione, StrDBConnessione, ConnectionTimeOut_internal, StrSQL, TitoloGrafico, TitoloListaOrizzontale, TitoloListaVerticale)

                End If
            End If
        End If
        ' Dispose runs after the confirmation and both prompts have been handled, whatever the
        ' user chose, so the dialog is released once per call.
        FormInsData.Dispose()

    End Sub

#End Region

#Region "Grafici: Funzioni/Subroutine comuni per ogni fornitore"

#End Region

#Region "Grafici: Funzioni/Subroutine comuni per ogni contratto"

#End Region

#End Region

#Region "Grafici: Funzioni/Subroutine comuni per ogni nodo (anche non terminale) che NON contiene altri nodi (non terminali)"

#Region "Grafici: Funzioni/Subroutine comuni per ogni gruppo di supporto"

#End Region

#Region "Grafici: Funzioni/Subroutine comuni per ogni operatore"

#End Region

#End Region

#End Region

#End Region

#End Region

#End Region

End Class

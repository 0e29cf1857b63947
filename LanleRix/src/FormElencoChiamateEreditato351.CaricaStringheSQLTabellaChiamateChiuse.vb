' Assembles the SQL text that feeds TabellaChiamateChiuse_internal and stores it in the form's
' _internal fields: three count strings, three order-by strings and three select lists. The main
' select list reads from StoricoChiamate, the first fallback from VWElencoChiamateChiuse and the
' second fallback from VWListOfTicketsAssignedToMe. Every fragment appended to one list is
' appended, with the same column names and aliases, to the other two, so the three lists stay
' column-for-column alike. The extra columns come from walking the table's columns in display
' order and mapping each visible column index to the database columns or scalar functions it
' needs. Related columns share local flags so that each group is emitted at most once per call,
' and the method only builds text without running any query.
Imports LanleRix.ModuliComuni

Partial Public Class FormElencoChiamateEreditato351
    Inherits FormElencoChiamateEreditatoGenerico

#Region "Metodi che possono/devono essere ridefiniti dai moduli ereditati"


    ''' <summary>
    ''' Rebuilds all nine strings from scratch on each call. The three count strings, the three
    ''' order strings and the three select lists are first assigned with = and only then extended
    ''' with &amp;=, and every group flag is a local, so a second call after the column layout
    ''' changes produces fresh text rather than growing the old text. The method writes only the
    ''' select clause into the query strings and adds no from or where text; the order-by clauses
    ''' stay in their own fields and are not appended to the select lists here.
    ''' </summary>
    Public Sub CaricaStringheSQLTabellaChiamateChiuse()

        ' Each flag guards one group of related columns and starts True, meaning the group has not
        ' been emitted yet. The first visible column of a group appends the whole group and sets
        ' the flag to False, so later columns of that group add nothing. Despite the HoGiaAggiunto
        ' wording, True means not yet added. Example: DATA_CHIUSURA at display position 3 and
        ' LOGIN_OPERATORE_CHIUSURA at position 7 are both visible. Position 3 appends DataChiusura
        ' and LoginOperatoreChiusura, position 7 finds the flag False and skips, and no result
        ' column appears twice.
        Dim SwHoGiaAggiuntoTipologiaOggetto As Boolean = True
        Dim SwHoGiaAggiuntoDataApertura As Boolean = True
        Dim SwHoGiaAggiuntoDataPrimaAssegnazione As Boolean = True
        Dim SwHoGiaAggiuntoDataSospensione As Boolean = True
        Dim SwHoGiaAggiuntoDataChiusura As Boolean = True
        Dim SwHoGiaAggiuntoFornitoreESupportoContratto As Boolean = True
        Dim SwHoGiaAggiuntoDataAnnullamento As Boolean = True
        Dim SwHoGiaAggiuntoDataValutazione As Boolean = True
        Dim SwHoGiaAggiuntoDataModifica As Boolean = True
        Dim SwHoGiaAggiuntoGruppoSupporto As Boolean = True
        ' This flag guards only DataLavorazioneCorrente. DataPrimaLavorazione is appended by its
        ' own case without any flag.
        Dim SwHoGiaAggiuntoDataLavorazione As Boolean = True
        Dim SwHoGiaAggiuntoTipoSoluzione As Boolean = True
        Dim SwHoGiaAggiuntoTipoProblema As Boolean = True

        ' The count strings hold only the count expression under the alias NumeroRecord. They do
        ' not depend on which columns are visible or on the distinct switch, so the same three
        ' texts are produced for any layout.
        StringaCountSQL_internal = "Select count(*) as NumeroRecord"
        StringaCountSQLFallBackPrimoLivello_internal = "Select count(*) as NumeroRecord"
        StringaCountSQLFallBackSecondoLivello_internal = "Select count(*) as NumeroRecord"
        ' Each order string starts with a space so it can be concatenated straight after other SQL
        ' text. It sorts by organisation description and then SIDTipoChiamata, AnnoRiferimento and
        ' NumeroChiamata, all taken from the same source as the matching select list. All four
        ' sort items are in the base select list. That matters when distinct is on, because SQL
        ' Server then rejects an order by item that is missing from the select list. The strings
        ' also name Organizzazioni, so each query must expose that table under that name.
        StringaOrderSQL_internal = " order by Organizzazioni.DescrizioneOrganizzazione, StoricoChiamate.SIDTipoChiamata, StoricoChiamate.AnnoRiferimento, StoricoChiamate.NumeroChiamata"
        ' These are the same sort keys, qualified with the view used by the first fallback select
        ' list. The prefix has to match that list's source, otherwise the references will not
        ' resolve when the two strings are combined.
        StringaOrderSQLFallBackPrimoLivello_internal = " order by Organizzazioni.DescrizioneOrganizzazione, VWElencoChiamateChiuse.SIDTipoChiamata, VWElencoChiamateChiuse.AnnoRiferimento, VWElencoChiamateChiuse.NumeroChiamata"
        ' These are the same sort keys for the second fallback, qualified with
        ' VWListOfTicketsAssignedToMe to match its select list.
        StringaOrderSQLFallBackSecondoLivello_internal = " order by Organizzazioni.DescrizioneOrganizzazione, VWListOfTicketsAssignedToMe.SIDTipoChiamata, VWListOfTicketsAssignedToMe.AnnoRiferimento, VWListOfTicketsAssignedToMe.NumeroChiamata"

        ' This is the main select list, reading from StoricoChiamate. Every fragment carries its
        ' own leading space or comma because the pieces are joined with no separator between them.
        StringaQuerySQL_internal = "select"

        ' The distinct switch applies to all three select lists alike and never to the count
        ' strings. Traced text: with the switch on, the string begins "select distinct
        ' Organizzazioni.DescrizioneOrganizzazione,"; with it off, it begins "select
        ' Organizzazioni.DescrizioneOrganizzazione,". Both are valid because the next fragment
        ' opens with spaces.
        If SwSelectWithDistinct_internal Then

            StringaQuerySQL_internal &= " distinct"

        End If

        ' These base columns are present in every layout: the organisation description plus the
        ' call key SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento and NumeroChiamata. The
        ' list ends without a trailing comma, so every fragment appended later must begin with ",
        ' ". The same four key parts are what the dbo functions below receive as their first
        ' arguments.
        StringaQuerySQL_internal &= "   Organizzazioni.DescrizioneOrganizzazione,"
        StringaQuerySQL_internal &= "   StoricoChiamate.SIDOrganizzazione,"
        StringaQuerySQL_internal &= "   StoricoChiamate.SIDTipoChiamata,"
        StringaQuerySQL_internal &= "   StoricoChiamate.AnnoRiferimento,"
        StringaQuerySQL_internal &= "   StoricoChiamate.NumeroChiamata"

        ' The first fallback list has the same shape as the main list, with every column taken
        ' from VWElencoChiamateChiuse instead of StoricoChiamate. SQL Server names an unaliased
        ' column after the column and not after its table, so a field such as DataApertura arrives
        ' under the same result name whichever of the three strings is run.
        StringaQuerySQLFallBackPrimoLivello_internal = "select"

        ' Distinct is applied here under the same switch as in the main list, so the three lists
        ' never differ in duplicate handling.
        If SwSelectWithDistinct_internal Then

            StringaQuerySQLFallBackPrimoLivello_internal &= " distinct"

        End If

        StringaQuerySQLFallBackPrimoLivello_internal &= "   Organizzazioni.DescrizioneOrganizzazione,"
        StringaQuerySQLFallBackPrimoLivello_internal &= "   VWElencoChiamateChiuse.SIDOrganizzazione,"
        StringaQuerySQLFallBackPrimoLivello_internal &= "   VWElencoChiamateChiuse.SIDTipoChiamata,"
        StringaQuerySQLFallBackPrimoLivello_internal &= "   VWElencoChiamateChiuse.AnnoRiferimento,"
        StringaQuerySQLFallBackPrimoLivello_internal &= "   VWElencoChiamateChiuse.NumeroChiamata"

        ' The second fallback list mirrors the first, reading from VWListOfTicketsAssignedToMe.
        ' Each case below must extend all three lists in step, or the lists would return different
        ' column sets.
        StringaQuerySQLFallBackSecondoLivello_internal = "select"

        If SwSelectWithDistinct_internal Then

            StringaQuerySQLFallBackSecondoLivello_internal &= " distinct"

        End If

        StringaQuerySQLFallBackSecondoLivello_internal &= "   Organizzazioni.DescrizioneOrganizzazione,"
        StringaQuerySQLFallBackSecondoLivello_internal &= "   VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
        StringaQuerySQLFallBackSecondoLivello_internal &= "   VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
        StringaQuerySQLFallBackSecondoLivello_internal &= "   VWListOfTicketsAssignedToMe.AnnoRiferimento,"
        StringaQuerySQLFallBackSecondoLivello_internal &= "   VWListOfTicketsAssignedToMe.NumeroChiamata"


        ' The loop walks display positions, not enum values, so the appended columns follow the
        ' order the user sees. A grouped column set lands at the position of the first visible
        ' member of its group. For is inclusive, so both PRIMA_COLONNA and ULTIMA_COLONNA are
        ' visited.
        For IntColonna As Integer = TabellaChiamateChiuse_internal.PRIMA_COLONNA To TabellaChiamateChiuse_internal.ULTIMA_COLONNA

            ' A position with no column object is skipped, so gaps in ColonnaPerOrdine add nothing
            ' and raise no error.
            If TabellaChiamateChiuse_internal.ColonnaPerOrdine(IntColonna) IsNot Nothing Then

                ' Hidden columns contribute no SQL, which keeps the select lists narrow. A column
                ' made visible after this call has nothing in the strings until the method runs
                ' again.
                If TabellaChiamateChiuse_internal.ColonnaPerOrdine(IntColonna).SwMostraColonna Then

                    ' The dispatch is on the logical column index carried by the column object.
                    ' There is no Case Else, so an index not listed below adds nothing to any of
                    ' the three strings.
                    Select Case TabellaChiamateChiuse_internal.ColonnaPerOrdine(IntColonna).IndiceColonna

                        ' This column and the next three are already in the base list, so their
                        ' cases are left empty. Appending them again would duplicate columns.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE

                        Case IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA

                        Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO

                        Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA

                        ' The DEPRECATO_ indexes are matched only so that they add nothing,
                        ' whether they are shown or not.
                        Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE

                        Case IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO

                        Case IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO

                        Case IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO

                        ' The opening date and opening login share one flag, so showing either one
                        ' fetches both. suser_sname, a SQL Server function, turns the stored
                        ' security identifier into a login name. The alias LoginOperatoreApertura
                        ' is spelled the same in all three strings, so the result column keeps one
                        ' name across them.
                        Case IndiceColonnaTabellaChiamate.DATA_APERTURA, _
                             IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA

                            ' The first visible member of the opening group appends the group; any
                            ' later member sees False and skips.
                            If SwHoGiaAggiuntoDataApertura Then

                                SwHoGiaAggiuntoDataApertura = False

                                ' Within the group the date comes before the login, in the same
                                ' order in each string, so the column positions match across the
                                ' three lists.
                                StringaQuerySQL_internal &= ", StoricoChiamate.DataApertura"
                                StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataApertura"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWElencoChiamateChiuse.SIDOperatoreApertura) as LoginOperatoreApertura"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataApertura"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreApertura) as LoginOperatoreApertura"

                            End If


                        ' This case has no flag. The value is computed per row by
                        ' dbo.FNDateNearestLimit from the call key plus SIDFornitoreSupporto,
                        ' SIDContratto, SIDCopertura, SIDPriorità and DataApertura. Those
                        ' arguments are read straight from the source, so the call works even when
                        ' the supplier and contract group further down is not selected.
                        Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA

                            ' The nine arguments are split over several fragments whose leading
                            ' spaces keep the tokens apart after concatenation. The argument order
                            ' has to stay the same in all three strings, since each refers to the
                            ' same function.
                            StringaQuerySQL_internal &= ", dbo.FNDateNearestLimit(StoricoChiamate.SIDOrganizzazione,"
                            StringaQuerySQL_internal &= "                         StoricoChiamate.SIDTipoChiamata,"
                            StringaQuerySQL_internal &= "                         StoricoChiamate.AnnoRiferimento,"
                            StringaQuerySQL_internal &= "                         StoricoChiamate.NumeroChiamata,"
                            StringaQuerySQL_internal &= "                         StoricoChiamate.SIDFornitoreSupporto,"
                            StringaQuerySQL_internal &= "                         StoricoChiamate.SIDContratto,"
                            StringaQuerySQL_internal &= "                         StoricoChiamate.SIDCopertura,"
                            StringaQuerySQL_internal &= "                         StoricoChiamate.SIDPriorità,"
                            StringaQuerySQL_internal &= "                         StoricoChiamate.DataApertura)"

                            ' These are the same nine arguments in the same order, qualified with
                            ' the first fallback view.
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNDateNearestLimit(VWElencoChiamateChiuse.SIDOrganizzazione,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWElencoChiamateChiuse.SIDTipoChiamata,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWElencoChiamateChiuse.AnnoRiferimento,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWElencoChiamateChiuse.NumeroChiamata,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWElencoChiamateChiuse.SIDFornitoreSupporto,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWElencoChiamateChiuse.SIDContratto,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWElencoChiamateChiuse.SIDCopertura,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWElencoChiamateChiuse.SIDPriorità,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWElencoChiamateChiuse.DataApertura)"

                            ' These are the same nine arguments, qualified with the second
                            ' fallback view.
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNDateNearestLimit(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.NumeroChiamata,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDFornitoreSupporto,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDContratto,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDCopertura,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDPriorità,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.DataApertura)"

                        ' Status is computed per row by dbo.FNTicketStatus from the four key parts
                        ' alone. Traced, the main list gains ",
                        ' dbo.FNTicketStatus(StoricoChiamate.SIDOrganizzazione,", then spaces and
                        ' "StoricoChiamate.SIDTipoChiamata,", and so on, ending with
                        ' "StoricoChiamate.NumeroChiamata)". The result is a single well-formed
                        ' call.
                        Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA

                            StringaQuerySQL_internal &= ", dbo.FNTicketStatus(StoricoChiamate.SIDOrganizzazione,"
                            StringaQuerySQL_internal &= "                     StoricoChiamate.SIDTipoChiamata,"
                            StringaQuerySQL_internal &= "                     StoricoChiamate.AnnoRiferimento,"
                            StringaQuerySQL_internal &= "                     StoricoChiamate.NumeroChiamata)"

                            StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNTicketStatus(VWElencoChiamateChiuse.SIDOrganizzazione,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWElencoChiamateChiuse.SIDTipoChiamata,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWElencoChiamateChiuse.AnnoRiferimento,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWElencoChiamateChiuse.NumeroChiamata)"

                            StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNTicketStatus(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.NumeroChiamata)"

                        ' Any of the three support-group columns fetches both type levels and the
                        ' group identifier. They are always appended in the fixed order
                        ' SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,
                        ' whichever column triggered the group. Only identifiers are selected for
                        ' these description columns.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1, _
                             IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2, _
                             IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO

                            If SwHoGiaAggiuntoGruppoSupporto Then
                                SwHoGiaAggiuntoGruppoSupporto = False

                                StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoGruppoSupporto1"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDTipoGruppoSupporto1"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto1"

                                StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoGruppoSupporto2"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDTipoGruppoSupporto2"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto2"

                                StringaQuerySQL_internal &= ", StoricoChiamate.SIDGruppoSupporto"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDGruppoSupporto"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDGruppoSupporto"
                            End If


                        ' Four assignment columns share one flag. Together they fetch the first
                        ' and current assignment dates and the logins of the assigning and the
                        ' assigned operator. Example: if only LOGIN_OPERATORE_ASSEGNATO is
                        ' visible, all four expressions are still added, two of them dates.
                        Case IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE, _
                             IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE, _
                             IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO, _
                             IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE

                            If SwHoGiaAggiuntoDataPrimaAssegnazione Then

                                SwHoGiaAggiuntoDataPrimaAssegnazione = False

                                ' The order within the group is first date, current date,
                                ' assigning login, assigned login, repeated identically for both
                                ' views.
                                StringaQuerySQL_internal &= ", StoricoChiamate.DataPrimaAssegnazione"
                                StringaQuerySQL_internal &= ", StoricoChiamate.DataAssegnazioneCorrente"
                                StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione"
                                StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataPrimaAssegnazione"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataAssegnazioneCorrente"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWElencoChiamateChiuse.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWElencoChiamateChiuse.SIDOperatoreAssegnato) as LoginOperatoreAssegnato"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataPrimaAssegnazione"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataAssegnazioneCorrente"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato"


                            End If


                        ' The suspension date and login form one group: either column fetches
                        ' DataSospensione and LoginOperatoreSospensione, at most once per call.
                        Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE, _
                             IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE

                            If SwHoGiaAggiuntoDataSospensione Then

                                SwHoGiaAggiuntoDataSospensione = False

                                StringaQuerySQL_internal &= ", StoricoChiamate.DataSospensione"
                                StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataSospensione"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWElencoChiamateChiuse.SIDOperatoreSospensione) as LoginOperatoreSospensione"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataSospensione"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreSospensione) as LoginOperatoreSospensione"

                            End If

                        ' Only the suspension identifier is selected for this description column.
                        ' It has no flag and does not depend on the suspension-date group, so it
                        ' can be shown on its own.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE

                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDSospensione"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDSospensione"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDSospensione"

                        ' The closing date and login form one group in the same way as opening and
                        ' suspension, with LoginOperatoreChiusura as the shared alias.
                        Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA, _
                             IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA

                            If SwHoGiaAggiuntoDataChiusura Then

                                SwHoGiaAggiuntoDataChiusura = False

                                StringaQuerySQL_internal &= ", StoricoChiamate.DataChiusura"
                                StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataChiusura"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWElencoChiamateChiuse.SIDOperatoreChiusura) as LoginOperatoreChiusura"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataChiusura"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreChiusura) as LoginOperatoreChiusura"

                            End If

                        ' Supplier, contract, priority and coverage identifiers travel together:
                        ' any one of the four description columns fetches all four. They are
                        ' appended in the order supplier, contract, priority, coverage, which is
                        ' the same in the three strings.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO, _
                             IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA, _
                             IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA, _
                             IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO

                            If SwHoGiaAggiuntoFornitoreESupportoContratto Then

                                SwHoGiaAggiuntoFornitoreESupportoContratto = False

                                StringaQuerySQL_internal &= ", StoricoChiamate.SIDFornitoreSupporto"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDFornitoreSupporto"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDFornitoreSupporto"

                                StringaQuerySQL_internal &= ", StoricoChiamate.SIDContratto"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDContratto"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDContratto"

                                StringaQuerySQL_internal &= ", StoricoChiamate.SIDPriorità"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDPriorità"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDPriorità"

                                StringaQuerySQL_internal &= ", StoricoChiamate.SIDCopertura"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDCopertura"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDCopertura"

                            End If

                        ' The three flag columns and their notes each have a case with no flag. A
                        ' description case fetches only its SIDFlag identifier, and a note case
                        ' only its NoteFlag column, so the two can be shown independently.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1

                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDFlag1"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDFlag1"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDFlag1"

                        ' This case appends only the note text of flag 1 and not its identifier.
                        Case IndiceColonnaTabellaChiamate.NOTE_FLAG1

                            StringaQuerySQL_internal &= ", StoricoChiamate.NoteFlag1"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.NoteFlag1"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteFlag1"

                        ' Flag 2 follows the same pattern as flag 1: the identifier alone here,
                        ' the note in the next case.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2

                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDFlag2"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDFlag2"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDFlag2"

                        Case IndiceColonnaTabellaChiamate.NOTE_FLAG2

                            StringaQuerySQL_internal &= ", StoricoChiamate.NoteFlag2"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.NoteFlag2"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteFlag2"

                        ' Flag 3 follows the same pattern, with its own identifier and note
                        ' columns.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3

                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDFlag3"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDFlag3"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDFlag3"

                        Case IndiceColonnaTabellaChiamate.NOTE_FLAG3

                            StringaQuerySQL_internal &= ", StoricoChiamate.NoteFlag3"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.NoteFlag3"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteFlag3"

                        ' The total suspension time is computed per row by
                        ' dbo.FNSuspensionTotalTime from the four key parts. It is returned under
                        ' the alias MinutiSospensioneTotali, spelled identically in all three
                        ' strings.
                        Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE

                            StringaQuerySQL_internal &= ", dbo.FNSuspensionTotalTime(StoricoChiamate.SIDOrganizzazione,"
                            StringaQuerySQL_internal &= "                            StoricoChiamate.SIDTipoChiamata,"
                            StringaQuerySQL_internal &= "                            StoricoChiamate.AnnoRiferimento,"
                            StringaQuerySQL_internal &= "                            StoricoChiamate.NumeroChiamata) as MinutiSospensioneTotali"

                            StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNSuspensionTotalTime(VWElencoChiamateChiuse.SIDOrganizzazione,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWElencoChiamateChiuse.SIDTipoChiamata,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWElencoChiamateChiuse.AnnoRiferimento,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWElencoChiamateChiuse.NumeroChiamata) as MinutiSospensioneTotali"

                            StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNSuspensionTotalTime(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.NumeroChiamata) as MinutiSospensioneTotali"

                        ' The object description and object type share a flag, and either one
                        ' fetches TipoOggetto and SIDOggetto together in that order.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO, _
                             IndiceColonnaTabellaChiamate.TIPO_OGGETTO

                            If SwHoGiaAggiuntoTipologiaOggetto Then

                                SwHoGiaAggiuntoTipologiaOggetto = False

                                StringaQuerySQL_internal &= ", StoricoChiamate.TipoOggetto, StoricoChiamate.SIDOggetto"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.TipoOggetto, VWElencoChiamateChiuse.SIDOggetto"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.TipoOggetto, VWListOfTicketsAssignedToMe.SIDOggetto"

                            End If

                        ' Only the identifier of the contact's postazione is selected for this
                        ' description column, and it has no flag.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO

                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDPostazioneContatto"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDPostazioneContatto"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDPostazioneContatto"

                        ' Each alternative-contact column (name, phone, email, address, notes)
                        ' appends only its own field and has no flag, so showing one does not pull
                        ' in the others.
                        Case IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO

                            StringaQuerySQL_internal &= ", StoricoChiamate.NomeContattoAlternativo"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.NomeContattoAlternativo"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NomeContattoAlternativo"

                        Case IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO

                            StringaQuerySQL_internal &= ", StoricoChiamate.TelefonoContattoAlternativo"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.TelefonoContattoAlternativo"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.TelefonoContattoAlternativo"

                        Case IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO

                            StringaQuerySQL_internal &= ", StoricoChiamate.EmailContattoAlternativo"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.EmailContattoAlternativo"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.EmailContattoAlternativo"

                        Case IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO

                            StringaQuerySQL_internal &= ", StoricoChiamate.IndirizzoContattoAlternativo"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.IndirizzoContattoAlternativo"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.IndirizzoContattoAlternativo"

                        Case IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO

                            StringaQuerySQL_internal &= ", StoricoChiamate.NoteContattoAlternativo"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.NoteContattoAlternativo"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteContattoAlternativo"

                        ' Any of the three problem-type columns fetches all three identifiers,
                        ' appended in level order 1, 2, 3 under one flag.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1, _
                             IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2, _
                             IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3

                            If SwHoGiaAggiuntoTipoProblema Then
                                SwHoGiaAggiuntoTipoProblema = False

                                StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoProblema1"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDTipoProblema1"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoProblema1"

                                StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoProblema2"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDTipoProblema2"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoProblema2"

                                StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoProblema3"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDTipoProblema3"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoProblema3"
                            End If

                        ' The problem title and the problem notes are separate columns with no
                        ' flag, each fetched only when its own column is visible.
                        Case IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA

                            StringaQuerySQL_internal &= ", StoricoChiamate.TitoloProblema"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.TitoloProblema"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.TitoloProblema"

                        Case IndiceColonnaTabellaChiamate.NOTE_PROBLEMA

                            StringaQuerySQL_internal &= ", StoricoChiamate.NoteProblema"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.NoteProblema"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteProblema"

                        ' The cancellation date and login form one group, fetching
                        ' DataAnnullamento and LoginOperatoreAnnullamento together at most once
                        ' per call.
                        Case IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO, _
                             IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO

                            If SwHoGiaAggiuntoDataAnnullamento Then

                                SwHoGiaAggiuntoDataAnnullamento = False

                                StringaQuerySQL_internal &= ", StoricoChiamate.DataAnnullamento"
                                StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreAnnullamento) as LoginOperatoreAnnullamento"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataAnnullamento"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWElencoChiamateChiuse.SIDOperatoreAnnullamento) as LoginOperatoreAnnullamento"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataAnnullamento"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreAnnullamento) as LoginOperatoreAnnullamento"


                            End If

                        ' This case has no flag; DataLavorazioneCorrente below is handled with its
                        ' own flag.
                        Case IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE

                            StringaQuerySQL_internal &= ", StoricoChiamate.DataPrimaLavorazione"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataPrimaLavorazione"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataPrimaLavorazione"

                        ' SwHoGiaAggiuntoDataLavorazione is used only in this case. It keeps the
                        ' column to at most one occurrence per call even if more than one visible
                        ' column carries this index.
                        Case IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE

                            If SwHoGiaAggiuntoDataLavorazione Then

                                SwHoGiaAggiuntoDataLavorazione = False

                                StringaQuerySQL_internal &= ", StoricoChiamate.DataLavorazioneCorrente"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataLavorazioneCorrente"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataLavorazioneCorrente"

                            End If

                        ' The total processing time is computed per row by
                        ' dbo.FNProcessingTotalTime from the four key parts. It is returned under
                        ' the alias MinutiLavorazioneTotali in all three strings.
                        Case IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE

                            StringaQuerySQL_internal &= ", dbo.FNProcessingTotalTime(StoricoChiamate.SIDOrganizzazione,"
                            StringaQuerySQL_internal &= "                            StoricoChiamate.SIDTipoChiamata,"
                            StringaQuerySQL_internal &= "                            StoricoChiamate.AnnoRiferimento,"
                            StringaQuerySQL_internal &= "                            StoricoChiamate.NumeroChiamata) as MinutiLavorazioneTotali"

                            StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNProcessingTotalTime(VWElencoChiamateChiuse.SIDOrganizzazione,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWElencoChiamateChiuse.SIDTipoChiamata,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWElencoChiamateChiuse.AnnoRiferimento,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWElencoChiamateChiuse.NumeroChiamata) as MinutiLavorazioneTotali"

                            StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNProcessingTotalTime(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.NumeroChiamata) as MinutiLavorazioneTotali"

                        ' Any of the three solution-type columns fetches all three identifiers
                        ' under one flag, in level order 1, 2, 3.
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1, _
                             IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2, _
                             IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3

                            If SwHoGiaAggiuntoTipoSoluzione Then

                                SwHoGiaAggiuntoTipoSoluzione = False

                                StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoSoluzione1"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDTipoSoluzione1"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoSoluzione1"

                                StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoSoluzione2"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDTipoSoluzione2"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoSoluzione2"

                                StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoSoluzione3"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDTipoSoluzione3"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoSoluzione3"
                            End If


                        ' The solution notes are a plain column with no flag, independent of the
                        ' solution-type group.
                        Case IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE

                            StringaQuerySQL_internal &= ", StoricoChiamate.NoteSoluzione"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.NoteSoluzione"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteSoluzione"

                        ' The evaluation date and login form one group, fetching DataValutazione
                        ' and LoginOperatoreValutazione together.
                        Case IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE, _
                             IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE

                            If SwHoGiaAggiuntoDataValutazione Then

                                SwHoGiaAggiuntoDataValutazione = False

                                StringaQuerySQL_internal &= ", StoricoChiamate.DataValutazione"
                                StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreValutazione) as LoginOperatoreValutazione"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataValutazione"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWElencoChiamateChiuse.SIDOperatoreValutazione) as LoginOperatoreValutazione"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataValutazione"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreValutazione) as LoginOperatoreValutazione"

                            End If

                        ' The evaluation value itself has no flag and does not depend on the
                        ' evaluation date group.
                        Case IndiceColonnaTabellaChiamate.VALUTAZIONE

                            StringaQuerySQL_internal &= ", StoricoChiamate.Valutazione"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.Valutazione"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.Valutazione"

                        ' The external call code is read as a stored column with no flag.
                        Case IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA

                            StringaQuerySQL_internal &= ", StoricoChiamate.CodiceChiamataEsterna"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.CodiceChiamataEsterna"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.CodiceChiamataEsterna"

                        ' The activity deadline is read as stored in the source. This differs from
                        ' the limit columns further down, which are computed by database
                        ' functions.
                        Case IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA

                            StringaQuerySQL_internal &= ", StoricoChiamate.DataScadenzaAttività"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataScadenzaAttività"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataScadenzaAttività"

                        ' The completion percentage is read as a stored column with no flag.
                        Case IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO

                            StringaQuerySQL_internal &= ", StoricoChiamate.PercentualeCompletamento"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.PercentualeCompletamento"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.PercentualeCompletamento"

                        ' The modification date and login form one group, fetching DataModifica
                        ' and LoginOperatoreModifica together at most once per call.
                        Case IndiceColonnaTabellaChiamate.DATA_MODIFICA, _
                             IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA

                            If SwHoGiaAggiuntoDataModifica Then

                                SwHoGiaAggiuntoDataModifica = False

                                StringaQuerySQL_internal &= ", StoricoChiamate.DataModifica"
                                StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataModifica"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWElencoChiamateChiuse.SIDOperatoreModifica) as LoginOperatoreModifica"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataModifica"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreModifica) as LoginOperatoreModifica"


                            End If

                        ' The response limit is computed by dbo.FNDateResponseLimit with the same
                        ' nine arguments as the nearest-limit case and is aliased
                        ' DataResponseLimite. The alias gives the computed value a fixed result
                        ' name, identical across the three strings.
                        Case IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE

                            StringaQuerySQL_internal &= ", dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione,"
                            StringaQuerySQL_internal &= "                          StoricoChiamate.SIDTipoChiamata,"
                            StringaQuerySQL_internal &= "                          StoricoChiamate.AnnoRiferimento,"
                            StringaQuerySQL_internal &= "                          StoricoChiamate.NumeroChiamata,"
                            StringaQuerySQL_internal &= "                          StoricoChiamate.SIDFornitoreSupporto,"
                            StringaQuerySQL_internal &= "                          StoricoChiamate.SIDContratto,"
                            StringaQuerySQL_internal &= "                          StoricoChiamate.SIDCopertura,"
                            StringaQuerySQL_internal &= "                          StoricoChiamate.SIDPriorità,"
                            StringaQuerySQL_internal &= "                          StoricoChiamate.DataApertura) as DataResponseLimite"

                            StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNDateResponseLimit(VWElencoChiamateChiuse.SIDOrganizzazione,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWElencoChiamateChiuse.SIDTipoChiamata,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWElencoChiamateChiuse.AnnoRiferimento,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWElencoChiamateChiuse.NumeroChiamata,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWElencoChiamateChiuse.SIDFornitoreSupporto,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWElencoChiamateChiuse.SIDContratto,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWElencoChiamateChiuse.SIDCopertura,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWElencoChiamateChiuse.SIDPriorità,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWElencoChiamateChiuse.DataApertura) as DataResponseLimite"

                            StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNDateResponseLimit(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.NumeroChiamata,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.SIDFornitoreSupporto,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.SIDContratto,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.SIDCopertura,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.SIDPriorità,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.DataApertura) as DataResponseLimite"

                        ' The start-processing limit comes from dbo.FNDateStartProcessingLimit
                        ' with the same nine-argument list and is aliased
                        ' DataStartProcessingLimite in each string.
                        Case IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE

                            StringaQuerySQL_internal &= ", dbo.FNDateStartProcessingLimit(StoricoChiamate.SIDOrganizzazione,"
                            StringaQuerySQL_internal &= "                                 StoricoChiamate.SIDTipoChiamata,"
                            StringaQuerySQL_internal &= "                                 StoricoChiamate.AnnoRiferimento,"
                            StringaQuerySQL_internal &= "                                 StoricoChiamate.NumeroChiamata,"
                            StringaQuerySQL_internal &= "                                 StoricoChiamate.SIDFornitoreSupporto,"
                            StringaQuerySQL_internal &= "                                 StoricoChiamate.SIDContratto,"
                            StringaQuerySQL_internal &= "                                 StoricoChiamate.SIDCopertura,"
                            StringaQuerySQL_internal &= "                                 StoricoChiamate.SIDPriorità,"
                            StringaQuerySQL_internal &= "                                 StoricoChiamate.DataApertura) as DataStartProcessingLimite"

                            StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNDateStartProcessingLimit(VWElencoChiamateChiuse.SIDOrganizzazione,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWElencoChiamateChiuse.SIDTipoChiamata,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWElencoChiamateChiuse.AnnoRiferimento,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWElencoChiamateChiuse.NumeroChiamata,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWElencoChiamateChiuse.SIDFornitoreSupporto,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWElencoChiamateChiuse.SIDContratto,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWElencoChiamateChiuse.SIDCopertura,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWElencoChiamateChiuse.SIDPriorità,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWElencoChiamateChiuse.DataApertura) as DataStartProcessingLimite"

                            StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNDateStartProcessingLimit(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.NumeroChiamata,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.SIDFornitoreSupporto,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.SIDContratto,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.SIDCopertura,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.SIDPriorità,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.DataApertura) as DataStartProcessingLimite"


                        ' The fix limit comes from dbo.FNDateFixLimit with the same nine-argument
                        ' list and is aliased DataFixLimite. Like the other computed limits it has
                        ' no flag and is evaluated per returned row.
                        Case IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE

                            StringaQuerySQL_internal &= ", dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione,"
                            StringaQuerySQL_internal &= "                     StoricoChiamate.SIDTipoChiamata,"
                            StringaQuerySQL_internal &= "                     StoricoChiamate.AnnoRiferimento,"
                            StringaQuerySQL_internal &= "                     StoricoChiamate.NumeroChiamata,"
                            StringaQuerySQL_internal &= "                     StoricoChiamate.SIDFornitoreSupporto,"
                            StringaQuerySQL_internal &= "                     StoricoChiamate.SIDContratto,"
                            StringaQuerySQL_internal &= "                     StoricoChiamate.SIDCopertura,"
                            StringaQuerySQL_internal &= "                     StoricoChiamate.SIDPriorità,"
                            StringaQuerySQL_internal &= "                     StoricoChiamate.DataApertura) as DataFixLimite"

                            StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNDateFixLimit(VWElencoChiamateChiuse.SIDOrganizzazione,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWElencoChiamateChiuse.SIDTipoChiamata,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWElencoChiamateChiuse.AnnoRiferimento,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWElencoChiamateChiuse.NumeroChiamata,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWElencoChiamateChiuse.SIDFornitoreSupporto,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWElencoChiamateChiuse.SIDContratto,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWElencoChiamateChiuse.SIDCopertura,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWElencoChiamateChiuse.SIDPriorità,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWElencoChiamateChiuse.DataApertura) as DataFixLimite"

                            StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNDateFixLimit(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.NumeroChiamata,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.SIDFornitoreSupporto,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.SIDContratto,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.SIDCopertura,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.SIDPriorità,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.DataApertura) as DataFixLimite"


                    End Select


                End If

            End If

        Next


    End Sub


#End Region


End Class

' Builds the text fragments of the SQL behind the open-calls grid: a count head, an order-by tail
' and a select list, each in three parallel forms. The main form reads call fields from
' StoricoChiamate, the first fallback from VWListOfTicketsAssignedToMyGroups and the second
' fallback from VWListOfTicketsAssignedToMe, and every step appends the same columns in the same
' order to all three, so any level can replace another without changing the shape of the result.
' The select list starts with five fixed key columns and then grows while walking the grid layout
' in display order, adding only the database fields that visible columns need. No fragment has a
' FROM or WHERE clause; they stay in the form's fields, so this method must run before the full
' statements are composed, and that composition must supply a source for Organizzazioni as well as
' for the call fields.
Imports LanleRix.ModuliComuni

Imports System.Data.SqlClient
Partial Public Class FormElencoChiamateEreditato351

    Inherits FormElencoChiamateEreditatoGenerico


#Region "Codice di aggiornamento dalla versione 3.5.0 alla 3.5.1"

#Region "Stringhe SQL per l'elenco chiamate (SCC-B00414)"
    ''' <summary>
    ''' Rebuilds all nine fragments from scratch on each call: each count, order and select string
    ''' is assigned, not appended, at its first line, so calling it again after the user changes
    ''' visible columns or SwSelectWithDistinct_internal discards the previous text instead of
    ''' stacking on it. It reads TabellaChiamateAperte_internal and SwSelectWithDistinct_internal,
    ''' writes only the form's string fields and returns nothing; it runs no query itself. The local
    ''' guard flags live only for one call, so every rebuild starts with all groups not yet emitted.
    ''' </summary>
    Public Sub CaricaStringheSQLTabellaChiamateAperte()
        ' Loop index over grid positions, running from PRIMA_COLONNA to ULTIMA_COLONNA inclusive;
        ' it is a position in the layout, not a column kind.
        Dim i As Integer

        ' Each swAppo flag starts True and is set to False the first time its group of grid
        ' columns is met, so fields shared by several columns are appended once per call even when
        ' several columns of the group are visible. This one covers TIPO_OGGETTO and
        ' DESCRIZIONE_OGGETTO, which both need TipoOggetto and SIDOggetto.
        Dim swAppoTipoOggetto As Boolean = True
        ' Guards DataApertura together with the opening operator's login, which DATA_APERTURA and
        ' LOGIN_OPERATORE_APERTURA both bring in.
        Dim swAppoDataApertura As Boolean = True

        ' Guards the four assignment fields: first-assignment date, current-assignment date,
        ' assigning operator login and assigned operator login, shared by four grid columns.
        Dim swAppoDataAssegnazione As Boolean = True
        ' Guards the suspension date and the suspending operator's login, shared by
        ' DATA_SOSPENSIONE and LOGIN_OPERATORE_SOSPENSIONE; DESCRIZIONE_SOSPENSIONE is handled
        ' apart.
        Dim swAppoDataSospensione As Boolean = True
        ' Guards the closing date and the closing operator's login, shared by DATA_CHIUSURA and
        ' LOGIN_OPERATORE_CHIUSURA.
        Dim swAppoDataChiusura As Boolean = True

        ' Guards the cancellation date and the cancelling operator's login, shared by
        ' DATA_ANNULLAMENTO and LOGIN_OPERATORE_ANNULLAMENTO.
        Dim swAppoDataAnnullamento As Boolean = True
        ' Covers only DATA_LAVORAZIONE_CORRENTE, so it changes the outcome only when that index
        ' sits at more than one grid position; then DataLavorazioneCorrente is still selected
        ' once.
        Dim swAppoDataLavorazioneCorrente As Boolean = True

        ' Guards the evaluation date and the evaluating operator's login; the evaluation value
        ' itself has its own unguarded arm.
        Dim swAppoDataValutazione As Boolean = True
        ' Guards the modification date and the modifying operator's login, shared by DATA_MODIFICA
        ' and LOGIN_OPERATORE_MODIFICA.
        Dim swAppoDataModifica As Boolean = True

        ' Shared by the contract, priority, coverage and support-supplier description columns,
        ' which all need the same four identifiers SIDFornitoreSupporto, SIDContratto, SIDPriorità
        ' and SIDCopertura; the first of them met adds all four.
        Dim swAppoContrattoPrioritaCoperturadescr As Boolean = True
        ' Shared by the support-group description and the two support-group-type descriptions,
        ' which all need the same three identifiers.
        Dim swAppoGruppoSupporto As Boolean = True
        ' Shared by the three problem-type descriptions, which all need the three problem-type
        ' identifiers.
        Dim swAppoTipoProblema As Boolean = True
        ' Shared by the three solution-type descriptions, which all need the three solution-type
        ' identifiers.
        Dim swAppoTipoSoluzione As Boolean = True

        'In questo sottoprogramma vengono definite le stringhe principali SQL che definiscono la tabella chimate che 
        'in modo particolare sono la stringa per la corretta visualizzazione nella tabella delle chiamate aperte,
        'la stringa Count per avere il numero totale delle chiamate in base alle selezioni fatte dall'utente, la stringa Order by che  
        'definisce il tipo di ordinamento utilizzato per definire da chi parte la visualizzazione della tabella delle chiamate
        'aperte.Queste stringhe vengono poi utilizzate nella definizione della stringa finale che sarà usata per visualizzare i dati
        'nella tabella in  funzione della selezione iniziale dell'utente.Il codice che definisce ciò fa parte del sottoprogramma:
        'CaricaStringheSQLTabellaChiamateAperteGenerico, mentre la definizione delle suddette stringhe principali è fatto nel 
        'seguente sottoprogramma.

        StringaCountSQL_internal = "Select count(*) as NumeroRecord"
        ' The count heads hold only the select part and name no table, so all three are identical
        ' text; the fallback level changes only what is appended after them. They do not depend on
        ' SwSelectWithDistinct_internal or on which grid columns are visible, so the count text
        ' stays the same while the row select changes with the layout.
        StringaCountSQLFallBackPrimoLivello_internal = "Select count(*) as NumeroRecord"
        StringaCountSQLFallBackSecondoLivello_internal = "Select count(*) as NumeroRecord"

        ' Each order-by tail begins with a space so it can be concatenated straight after the
        ' previous clause without a separator. Rows come grouped by organization description and,
        ' inside each organization, ordered by call type, year and call number. All four sort
        ' columns are among the fixed key columns of the matching select list, which SQL Server
        ' requires when the select uses DISTINCT, so keep them in step if either side changes.
        StringaOrderSQL_internal = " order by Organizzazioni.DescrizioneOrganizzazione, StoricoChiamate.SIDTipoChiamata, StoricoChiamate.AnnoRiferimento, StoricoChiamate.NumeroChiamata"
        ' Same ordering for the first fallback, with the call fields qualified by
        ' VWListOfTicketsAssignedToMyGroups instead of StoricoChiamate; the organization
        ' description still comes from Organizzazioni, so the source used with this level must
        ' make that table available too.
        StringaOrderSQLFallBackPrimoLivello_internal = " order by Organizzazioni.DescrizioneOrganizzazione, VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata, VWListOfTicketsAssignedToMyGroups.AnnoRiferimento, VWListOfTicketsAssignedToMyGroups.NumeroChiamata"
        ' Same ordering for the second fallback, with call fields qualified by
        ' VWListOfTicketsAssignedToMe and the organization description again taken from
        ' Organizzazioni.
        StringaOrderSQLFallBackSecondoLivello_internal = " order by Organizzazioni.DescrizioneOrganizzazione, VWListOfTicketsAssignedToMe.SIDTipoChiamata, VWListOfTicketsAssignedToMe.AnnoRiferimento, VWListOfTicketsAssignedToMe.NumeroChiamata"


        ' Select list for the main level. The keyword is assigned, not appended, so any text left
        ' from an earlier call is dropped here.
        StringaQuerySQL_internal = "select"
        ' When SwSelectWithDistinct_internal is True, each of the three selects becomes select
        ' distinct, so rows repeating every selected value collapse into one; the flag is read
        ' once per level within the same call, so all three levels agree for a given rebuild.
        If SwSelectWithDistinct_internal Then
            StringaQuerySQL_internal &= " distinct"
        End If
        ' Fixed key columns, present whatever the grid shows: organization description,
        ' organization id, call type, year and call number. The leading spaces separate them from
        ' select or distinct, and the last one has no trailing comma, which is why every later
        ' addition begins with a comma. Example with DISTINCT on and only STATO_CHIAMATA visible:
        ' select distinct   Organizzazioni.DescrizioneOrganizzazione, ...
        ' StoricoChiamate.NumeroChiamata, dbo.FNTicketStatus(StoricoChiamate.SIDOrganizzazione,
        ' ...).
        StringaQuerySQL_internal &= "   Organizzazioni.DescrizioneOrganizzazione,"
        StringaQuerySQL_internal &= "   StoricoChiamate.SIDOrganizzazione,"
        StringaQuerySQL_internal &= "   StoricoChiamate.SIDTipoChiamata,"
        StringaQuerySQL_internal &= "   StoricoChiamate.AnnoRiferimento,"
        StringaQuerySQL_internal &= "   StoricoChiamate.NumeroChiamata"

        ' First fallback select, built step for step like the main one but over
        ' VWListOfTicketsAssignedToMyGroups; its key columns keep the same names, so the result
        ' has the same leading columns whichever level runs.
        StringaQuerySQLFallBackPrimoLivello_internal = "select"
        If SwSelectWithDistinct_internal Then
            StringaQuerySQLFallBackPrimoLivello_internal &= " distinct"
        End If
        StringaQuerySQLFallBackPrimoLivello_internal &= "   Organizzazioni.DescrizioneOrganizzazione,"
        StringaQuerySQLFallBackPrimoLivello_internal &= "   VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
        StringaQuerySQLFallBackPrimoLivello_internal &= "   VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
        StringaQuerySQLFallBackPrimoLivello_internal &= "   VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
        StringaQuerySQLFallBackPrimoLivello_internal &= "   VWListOfTicketsAssignedToMyGroups.NumeroChiamata"

        ' Second fallback select over VWListOfTicketsAssignedToMe, again with the same key columns
        ' in the same order, so the three lists start identical and only their table qualifier
        ' differs.
        StringaQuerySQLFallBackSecondoLivello_internal = "select"
        If SwSelectWithDistinct_internal Then
            StringaQuerySQLFallBackSecondoLivello_internal &= " distinct"
        End If
        StringaQuerySQLFallBackSecondoLivello_internal &= "   Organizzazioni.DescrizioneOrganizzazione,"
        StringaQuerySQLFallBackSecondoLivello_internal &= "   VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
        StringaQuerySQLFallBackSecondoLivello_internal &= "   VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
        StringaQuerySQLFallBackSecondoLivello_internal &= "   VWListOfTicketsAssignedToMe.AnnoRiferimento,"
        StringaQuerySQLFallBackSecondoLivello_internal &= "   VWListOfTicketsAssignedToMe.NumeroChiamata"

        'Stringhe selezione campi visibili in griglia del Pannello delle chiamate aperte.
        For i = TabellaChiamateAperte_internal.PRIMA_COLONNA To TabellaChiamateAperte_internal.ULTIMA_COLONNA
            ' Walks grid positions in display order, so extra columns appear in the select in the
            ' order the user placed them, and result column positions shift when the layout
            ' changes. A position holding Nothing, or a hidden column, adds nothing; AndAlso stops
            ' before SwMostraColonna is read on Nothing. Example: four positions holding
            ' NUMERO_CHIAMATA, a hidden DATA_APERTURA, STATO_CHIAMATA and DATA_CHIUSURA give,
            ' after the keys, the FNTicketStatus expression and then DataChiusura with
            ' LoginOperatoreChiusura.
            If TabellaChiamateAperte_internal.ColonnaPerOrdine(i) IsNot Nothing AndAlso TabellaChiamateAperte_internal.ColonnaPerOrdine(i).SwMostraColonna Then
                ' The branch is chosen by what the column shows (IndiceColonna), not by its
                ' position i. There is no Case Else, so an index not listed here adds nothing to
                ' any of the three selects, and a new grid column needs its own arm writing to all
                ' three strings.
                Select Case TabellaChiamateAperte_internal.ColonnaPerOrdine(i).IndiceColonna

                    ' Key columns are already in the base select list, so these empty arms add
                    ' nothing; putting SQL here would select the same field twice.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE
                    Case IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA
                    Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO
                    Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA
                    ' Indexes marked deprecated are matched and left empty, so turning one of
                    ' these columns on changes no query text.
                    Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE
                    Case IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO
                    Case IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO
                    Case IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO

                    ' Either the date or the login column brings in both fields. Example: with
                    ' DATA_APERTURA at one position and LOGIN_OPERATORE_APERTURA at a later one,
                    ' the first visit appends DataApertura and LoginOperatoreApertura to all three
                    ' selects and clears swAppoDataApertura; the second visit finds it False and
                    ' appends nothing, so each field appears once.
                    Case IndiceColonnaTabellaChiamate.DATA_APERTURA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
                        If swAppoDataApertura Then

                            swAppoDataApertura = False

                            ' suser_sname is the SQL Server function that turns a stored security
                            ' identifier into a login name; the alias gives the converted value
                            ' the fixed column name LoginOperatoreApertura on every level.
                            StringaQuerySQL_internal &= ", StoricoChiamate.DataApertura"
                            StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura"

                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataApertura"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreApertura) as LoginOperatoreApertura"

                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataApertura"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreApertura) as LoginOperatoreApertura"

                        End If

                    ' Adds one call to the scalar function dbo.FNDateNearestLimit per row, passing
                    ' the call key, the supplier, contract, coverage and priority ids and the
                    ' opening date. The arguments are read from the source directly, so this works
                    ' even when those ids are not themselves in the select. It has no guard flag,
                    ' so it is appended each time the index is met, and it has no as alias, so the
                    ' query itself gives this result column no name.
                    Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
                        StringaQuerySQL_internal &= ", dbo.FNDateNearestLimit(StoricoChiamate.SIDOrganizzazione,"
                        ' The long runs of spaces are only alignment inside the SQL text and do
                        ' not affect the query; the comma at the end of each piece is what
                        ' separates the function arguments.
                        StringaQuerySQL_internal &= "                         StoricoChiamate.SIDTipoChiamata,"
                        StringaQuerySQL_internal &= "                         StoricoChiamate.AnnoRiferimento,"
                        StringaQuerySQL_internal &= "                         StoricoChiamate.NumeroChiamata,"
                        StringaQuerySQL_internal &= "                         StoricoChiamate.SIDFornitoreSupporto,"
                        StringaQuerySQL_internal &= "                         StoricoChiamate.SIDContratto,"
                        StringaQuerySQL_internal &= "                         StoricoChiamate.SIDCopertura,"
                        StringaQuerySQL_internal &= "                         StoricoChiamate.SIDPriorità,"
                        StringaQuerySQL_internal &= "                         StoricoChiamate.DataApertura)"

                        StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNDateNearestLimit(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWListOfTicketsAssignedToMyGroups.NumeroChiamata,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWListOfTicketsAssignedToMyGroups.SIDContratto,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWListOfTicketsAssignedToMyGroups.SIDCopertura,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWListOfTicketsAssignedToMyGroups.SIDPriorità,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWListOfTicketsAssignedToMyGroups.DataApertura)"

                        StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNDateNearestLimit(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.NumeroChiamata,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDFornitoreSupporto,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDContratto,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDCopertura,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDPriorità,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.DataApertura)"


                    ' Status per row from dbo.FNTicketStatus, called with the four key fields
                    ' only; like the nearest-limit column it is appended each time its index is
                    ' met and carries no alias.
                    Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
                        StringaQuerySQL_internal &= ", dbo.FNTicketStatus(StoricoChiamate.SIDOrganizzazione,"
                        StringaQuerySQL_internal &= "                     StoricoChiamate.SIDTipoChiamata,"
                        StringaQuerySQL_internal &= "                     StoricoChiamate.AnnoRiferimento,"
                        StringaQuerySQL_internal &= "                     StoricoChiamate.NumeroChiamata)"

                        StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNTicketStatus(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.NumeroChiamata)"

                        StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNTicketStatus(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.NumeroChiamata)"

                    ' Any of the three support-group descriptions needs all three ids, so the
                    ' first of them met appends SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2 and
                    ' SIDGruppoSupporto together. Only identifiers are selected; the readable
                    ' descriptions are not produced by this SQL.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2
                        If swAppoGruppoSupporto Then

                            swAppoGruppoSupporto = False

                            ' Appends are interleaved by field rather than by level, but each
                            ' level receives the three fields in the same order, which keeps the
                            ' three column lists aligned.
                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoGruppoSupporto1"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto1"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto1"

                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoGruppoSupporto2"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto2"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto2"

                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDGruppoSupporto"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDGruppoSupporto"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDGruppoSupporto"

                        End If

                    ' Four grid columns share one guard: whichever of the two assignment dates or
                    ' the two assignment logins is met first adds all four fields, in a fixed
                    ' order that does not depend on which column triggered it.
                    Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO, IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE
                        If swAppoDataAssegnazione Then

                            swAppoDataAssegnazione = False

                            StringaQuerySQL_internal &= ", StoricoChiamate.DataPrimaAssegnazione"
                            StringaQuerySQL_internal &= ", StoricoChiamate.DataAssegnazioneCorrente"
                            ' Two different operators are resolved here, the one who made the
                            ' assignment and the one assigned; the distinct aliases keep both
                            ' logins as separate named columns.
                            StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione"
                            StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato"

                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataPrimaAssegnazione"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataAssegnazioneCorrente"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreAssegnato) as LoginOperatoreAssegnato"

                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataPrimaAssegnazione"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataAssegnazioneCorrente"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato"

                        End If

                    ' Suspension date and the suspending operator's login, added once for either
                    ' column and converted with suser_sname like the other logins.
                    Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
                        If swAppoDataSospensione Then

                            swAppoDataSospensione = False

                            StringaQuerySQL_internal &= ", StoricoChiamate.DataSospensione"
                            StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione"

                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataSospensione"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreSospensione) as LoginOperatoreSospensione"

                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataSospensione"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreSospensione) as LoginOperatoreSospensione"

                        End If

                    ' Only the suspension identifier is selected for the description column; it
                    ' has no guard, so it does not depend on whether the suspension date or login
                    ' was already added.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
                        StringaQuerySQL_internal &= ", StoricoChiamate.SIDSospensione"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDSospensione"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDSospensione"

                    ' Closing date and the closing operator's login, added once for either column.
                    Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
                        If swAppoDataChiusura Then

                            swAppoDataChiusura = False

                            StringaQuerySQL_internal &= ", StoricoChiamate.DataChiusura"
                            StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura"

                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataChiusura"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreChiusura) as LoginOperatoreChiusura"

                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataChiusura"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreChiusura) as LoginOperatoreChiusura"

                        End If

                    ' Four description columns share the same four ids, added once. These are the
                    ' same fields passed to the deadline functions, but those functions read them
                    ' from the source directly, so selecting them here is needed only to have them
                    ' in the returned rows.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA, IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA, IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO
                        If swAppoContrattoPrioritaCoperturadescr Then

                            swAppoContrattoPrioritaCoperturadescr = False

                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDFornitoreSupporto"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDFornitoreSupporto"

                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDContratto"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDContratto"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDContratto"

                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDPriorità"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDPriorità"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDPriorità"

                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDCopertura"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDCopertura"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDCopertura"

                        End If

                    ' Each flag has an id column and a notes column handled independently: showing
                    ' the description adds only SIDFlag1, showing the notes adds only NoteFlag1,
                    ' and showing both adds both.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
                        StringaQuerySQL_internal &= ", StoricoChiamate.SIDFlag1"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDFlag1"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDFlag1"

                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
                        StringaQuerySQL_internal &= ", StoricoChiamate.NoteFlag1"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.NoteFlag1"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteFlag1"

                    ' Second flag pair, following the same id and notes pattern as the first.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
                        StringaQuerySQL_internal &= ", StoricoChiamate.SIDFlag2"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDFlag2"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDFlag2"

                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
                        StringaQuerySQL_internal &= ", StoricoChiamate.NoteFlag2"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.NoteFlag2"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteFlag2"

                    ' Third flag pair, again with independent id and notes arms.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
                        StringaQuerySQL_internal &= ", StoricoChiamate.SIDFlag3"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDFlag3"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDFlag3"

                    Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
                        StringaQuerySQL_internal &= ", StoricoChiamate.NoteFlag3"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.NoteFlag3"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteFlag3"

                    ' Total suspension time from dbo.FNSuspensionTotalTime over the call key,
                    ' aliased MinutiSospensioneTotali so the column has the same name on every
                    ' level.
                    Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE
                        StringaQuerySQL_internal &= ", dbo.FNSuspensionTotalTime(StoricoChiamate.SIDOrganizzazione,"
                        StringaQuerySQL_internal &= "                            StoricoChiamate.SIDTipoChiamata,"
                        StringaQuerySQL_internal &= "                            StoricoChiamate.AnnoRiferimento,"
                        StringaQuerySQL_internal &= "                            StoricoChiamate.NumeroChiamata) as MinutiSospensioneTotali"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNSuspensionTotalTime(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) as MinutiSospensioneTotali"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNSuspensionTotalTime(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.NumeroChiamata) as MinutiSospensioneTotali"

                    ' Object type and object description share TipoOggetto and SIDOggetto,
                    ' appended as one piece per level the first time either column is met.
                    Case IndiceColonnaTabellaChiamate.TIPO_OGGETTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO
                        If swAppoTipoOggetto Then

                            swAppoTipoOggetto = False

                            StringaQuerySQL_internal &= ", StoricoChiamate.TipoOggetto, StoricoChiamate.SIDOggetto"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.TipoOggetto, VWListOfTicketsAssignedToMyGroups.SIDOggetto"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.TipoOggetto, VWListOfTicketsAssignedToMe.SIDOggetto"

                        End If

                    ' For the contact workstation description only the id SIDPostazioneContatto is
                    ' selected.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO
                        StringaQuerySQL_internal &= ", StoricoChiamate.SIDPostazioneContatto"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDPostazioneContatto"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDPostazioneContatto"

                    ' The alternative-contact fields (name, phone, email, address, notes) are
                    ' plain stored columns, each added by its own arm with no guard.
                    Case IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO
                        StringaQuerySQL_internal &= ", StoricoChiamate.NomeContattoAlternativo"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.NomeContattoAlternativo"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NomeContattoAlternativo"

                    Case IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO
                        StringaQuerySQL_internal &= ", StoricoChiamate.TelefonoContattoAlternativo"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.TelefonoContattoAlternativo"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.TelefonoContattoAlternativo"

                    Case IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO
                        StringaQuerySQL_internal &= ", StoricoChiamate.EmailContattoAlternativo"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.EmailContattoAlternativo"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.EmailContattoAlternativo"

                    Case IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO
                        StringaQuerySQL_internal &= ", StoricoChiamate.IndirizzoContattoAlternativo"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.IndirizzoContattoAlternativo"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.IndirizzoContattoAlternativo"

                    Case IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO
                        StringaQuerySQL_internal &= ", StoricoChiamate.NoteContattoAlternativo"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.NoteContattoAlternativo"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteContattoAlternativo"

                    ' The three problem-type descriptions share the three problem-type ids, added
                    ' together once and in the order 1, 2, 3 on every level.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3
                        If swAppoTipoProblema Then

                            swAppoTipoProblema = False

                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoProblema1"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDTipoProblema1"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoProblema1"

                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoProblema2"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDTipoProblema2"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoProblema2"

                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoProblema3"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDTipoProblema3"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoProblema3"

                        End If

                    ' Problem title and problem notes are single stored columns, each selected
                    ' only when its own grid column is visible.
                    Case IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA
                        StringaQuerySQL_internal &= ", StoricoChiamate.TitoloProblema"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.TitoloProblema"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.TitoloProblema"

                    Case IndiceColonnaTabellaChiamate.NOTE_PROBLEMA
                        StringaQuerySQL_internal &= ", StoricoChiamate.NoteProblema"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.NoteProblema"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteProblema"

                    ' Cancellation date and the cancelling operator's login, added once for either
                    ' column.
                    Case IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO
                        If swAppoDataAnnullamento Then

                            swAppoDataAnnullamento = False

                            StringaQuerySQL_internal &= ", StoricoChiamate.DataAnnullamento"
                            StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreAnnullamento) as LoginOperatoreAnnullamento"

                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataAnnullamento"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreAnnullamento) as LoginOperatoreAnnullamento"

                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataAnnullamento"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreAnnullamento) as LoginOperatoreAnnullamento"

                        End If

                    ' First-processing date has its own unguarded arm, while the
                    ' current-processing date below is guarded.
                    Case IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE
                        StringaQuerySQL_internal &= ", StoricoChiamate.DataPrimaLavorazione"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataPrimaLavorazione"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataPrimaLavorazione"

                    ' Appended at most once per call, whatever number of grid positions hold this
                    ' index.
                    Case IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE
                        If swAppoDataLavorazioneCorrente Then

                            swAppoDataLavorazioneCorrente = False

                            StringaQuerySQL_internal &= ", StoricoChiamate.DataLavorazioneCorrente"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataLavorazioneCorrente"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataLavorazioneCorrente"

                        End If

                    ' Total processing time from dbo.FNProcessingTotalTime over the call key,
                    ' aliased MinutiLavorazioneTotali on every level.
                    Case IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE
                        StringaQuerySQL_internal &= ", dbo.FNProcessingTotalTime(StoricoChiamate.SIDOrganizzazione,"
                        StringaQuerySQL_internal &= "                            StoricoChiamate.SIDTipoChiamata,"
                        StringaQuerySQL_internal &= "                            StoricoChiamate.AnnoRiferimento,"
                        StringaQuerySQL_internal &= "                            StoricoChiamate.NumeroChiamata) as MinutiLavorazioneTotali"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNProcessingTotalTime(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) as MinutiLavorazioneTotali"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNProcessingTotalTime(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.NumeroChiamata) as MinutiLavorazioneTotali"

                    ' The three solution-type descriptions share the three solution-type ids,
                    ' added together once and in the order 1, 2, 3 on every level.
                    Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3
                        If swAppoTipoSoluzione Then

                            swAppoTipoSoluzione = False

                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoSoluzione1"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDTipoSoluzione1"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoSoluzione1"

                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoSoluzione2"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDTipoSoluzione2"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoSoluzione2"

                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoSoluzione3"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.SIDTipoSoluzione3"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoSoluzione3"

                        End If

                    ' Solution notes are a single stored column, selected only when its grid
                    ' column is visible.
                    Case IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE
                        StringaQuerySQL_internal &= ", StoricoChiamate.NoteSoluzione"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.NoteSoluzione"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteSoluzione"

                    ' Evaluation date and the evaluating operator's login, added once for either
                    ' column.
                    Case IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE
                        If swAppoDataValutazione Then
                            swAppoDataValutazione = False
                            StringaQuerySQL_internal &= ", StoricoChiamate.DataValutazione"
                            StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreValutazione) as LoginOperatoreValutazione"

                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataValutazione"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreValutazione) as LoginOperatoreValutazione"

                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataValutazione"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreValutazione) as LoginOperatoreValutazione"

                        End If

                    ' Valutazione is separate from the evaluation date and login, so showing only
                    ' this column selects only the stored value.
                    Case IndiceColonnaTabellaChiamate.VALUTAZIONE
                        StringaQuerySQL_internal &= ", StoricoChiamate.Valutazione"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.Valutazione"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.Valutazione"

                    ' External call code is a plain stored column with its own unguarded arm.
                    Case IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA
                        StringaQuerySQL_internal &= ", StoricoChiamate.CodiceChiamataEsterna"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.CodiceChiamataEsterna"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.CodiceChiamataEsterna"

                    ' The accented letter is part of the column name in the SQL text, so the
                    ' string must keep it exactly for the name to match; SIDPriorità elsewhere
                    ' depends on the same.
                    Case IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA
                        StringaQuerySQL_internal &= ", StoricoChiamate.DataScadenzaAttività"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataScadenzaAttività"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataScadenzaAttività"

                    ' Completion percentage is a plain stored column with its own unguarded arm.
                    Case IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO
                        StringaQuerySQL_internal &= ", StoricoChiamate.PercentualeCompletamento"
                        StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.PercentualeCompletamento"
                        StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.PercentualeCompletamento"

                    ' Modification date and the modifying operator's login, added once for either
                    ' column.
                    Case IndiceColonnaTabellaChiamate.DATA_MODIFICA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA
                        If swAppoDataModifica Then

                            swAppoDataModifica = False

                            StringaQuerySQL_internal &= ", StoricoChiamate.DataModifica"
                            StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica"

                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWListOfTicketsAssignedToMyGroups.DataModifica"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreModifica) as LoginOperatoreModifica"

                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataModifica"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreModifica) as LoginOperatoreModifica"

                        End If

                    ' Response deadline from dbo.FNDateResponseLimit, with the same nine arguments
                    ' as the nearest-limit call and the alias DataResponseLimite.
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

                        StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNDateResponseLimit(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWListOfTicketsAssignedToMyGroups.NumeroChiamata,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWListOfTicketsAssignedToMyGroups.SIDContratto,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWListOfTicketsAssignedToMyGroups.SIDCopertura,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWListOfTicketsAssignedToMyGroups.SIDPriorità,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                          VWListOfTicketsAssignedToMyGroups.DataApertura) as DataResponseLimite"

                        StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNDateResponseLimit(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.NumeroChiamata,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.SIDFornitoreSupporto,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.SIDContratto,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.SIDCopertura,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.SIDPriorità,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                          VWListOfTicketsAssignedToMe.DataApertura) as DataResponseLimite"

                    ' Start-processing deadline from dbo.FNDateStartProcessingLimit, same nine
                    ' arguments, aliased DataStartProcessingLimite.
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

                        StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNDateStartProcessingLimit(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWListOfTicketsAssignedToMyGroups.NumeroChiamata,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWListOfTicketsAssignedToMyGroups.SIDContratto,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWListOfTicketsAssignedToMyGroups.SIDCopertura,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWListOfTicketsAssignedToMyGroups.SIDPriorità,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                                 VWListOfTicketsAssignedToMyGroups.DataApertura) as DataStartProcessingLimite"

                        StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNDateStartProcessingLimit(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.NumeroChiamata,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.SIDFornitoreSupporto,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.SIDContratto,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.SIDCopertura,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.SIDPriorità,"
                        StringaQuerySQLFallBackSecondoLivello_internal &= "                                 VWListOfTicketsAssignedToMe.DataApertura) as DataStartProcessingLimite"

                    ' Fix deadline from dbo.FNDateFixLimit, same nine arguments, aliased
                    ' DataFixLimite. After the loop the three selects hold the key columns plus
                    ' every field the visible columns asked for, with guarded groups appearing
                    ' once each.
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

                        StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNDateFixLimit(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.NumeroChiamata,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.SIDContratto,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.SIDCopertura,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.SIDPriorità,"
                        StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWListOfTicketsAssignedToMyGroups.DataApertura) as DataFixLimite"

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
        Next

    End Sub
#End Region

#End Region


End Class

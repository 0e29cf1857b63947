' Builds the text pieces used to list closed calls: a count projection, a SELECT list and an ORDER
' BY, each for a main query on StoricoChiamate and for two fallback queries on the views
' VWElencoChiamateChiuse and VWListOfTicketsAssignedToMe. All of them are stored in the form's
' _internal string fields. Control runs once through CaricaStringheSQLTabellaChiamateChiuse. The
' fixed count and order strings are set first, then the five key fields of each select list, then
' one pass over the grid's display positions appends fields for each visible column. Local Boolean
' flags stop fields shared by several columns from being appended twice within one call. The
' result depends on SwSelectWithDistinct_internal and on the columns held in
' TabellaChiamateChiuse_internal at the moment of the call.
Imports LanleRix.Forms
Partial Public Class FormElencoChiamateEreditato350
Inherits LanleRix.FormElencoChiamateEreditatoGenerico

#Region "Primo Livello"
    ''' <summary>
    ''' Builds three parallel SELECT statements for the closed-ticket list, together with matching
    ''' count and order-by strings. The main query reads StoricoChiamate. The first fallback reads
    ''' VWElencoChiamateChiuse, and the second reads VWListOfTicketsAssignedToMe. Each branch below
    ''' appends the same fields, in the same order, to all three strings, so the three result sets
    ''' keep the same shape. Any column added to or removed from one string must be mirrored in the
    ''' other two.
    ''' </summary>
    Public Sub CaricaStringheSQLTabellaChiamateChiuse()
        ' Holds a display position, not a column identity. It runs from PRIMA_COLONNA to
        ' ULTIMA_COLONNA inclusive, and ColonnaPerOrdine turns each position into a column object.
        ' That object's own IndiceColonna property, tested in the Select Case, is a different
        ' value that shares this name. Using one in place of the other would switch on screen
        ' order instead of column kind.
        Dim IndiceColonna As Integer

        ' One flag per group of screen columns that share the same source fields. True means the
        ' group has not been appended yet. The first visible column of the group appends the
        ' fields and sets the flag to False. Without these flags, two visible columns from one
        ' group would add the same fields twice and repeat the same alias.
        Dim SwDescrizioneObjectGiaCaricata As Boolean = True
        ' Covers DATA_APERTURA and LOGIN_OPERATORE_APERTURA. All these flags are locals, so each
        ' call starts with every group unloaded and rebuilds the strings from scratch. If they
        ' were kept between calls, groups marked as loaded by an earlier call would drop their
        ' fields from the new strings.
        Dim SwDataAperturaGiaCaricata As Boolean = True
        ' Covers DATA_SOSPENSIONE and LOGIN_OPERATORE_SOSPENSIONE only. DESCRIZIONE_SOSPENSIONE
        ' neither reads nor sets it, and appends SIDSospensione on its own.
        Dim SwDataSospensioneGiaCaricata As Boolean = True
        ' Covers DATA_CHIUSURA and LOGIN_OPERATORE_CHIUSURA. Both add DataChiusura and the closing
        ' operator's login.
        Dim SwDataChiusuraGiaCaricata As Boolean = True
        ' Covers DATA_ANNULLAMENTO and LOGIN_OPERATORE_ANNULLAMENTO.
        Dim SwDataAnnullamentoGiaCaricata As Boolean = True
        ' Covers only DATA_LAVORAZIONE_CORRENTE. DATA_PRIMA_LAVORAZIONE appends its own field
        ' without any flag.
        Dim SwDataLavorazioneCorrenteGiaCaricata As Boolean = True
        ' Covers four indices: DATA_PRIMA_ASSEGNAZIONE, LOGIN_OPERATORE_ASSEGNAZIONE,
        ' LOGIN_OPERATORE_ASSEGNATO and DATA_ASSEGNAZIONE_CORRENTE. Whichever of them is met first
        ' in display order appends both dates and both logins.
        Dim SwDataAssegnazioneGiaCaricata As Boolean = True
        ' Covers DATA_VALUTAZIONE and LOGIN_OPERATORE_VALUTAZIONE. The VALUTAZIONE column is
        ' outside this group and adds Valutazione without a flag.
        Dim SwDataValutazioneGiaCaricata As Boolean = True
        ' Covers DATA_MODIFICA and LOGIN_OPERATORE_MODIFICA.
        Dim SwDataModificaGiaCaricata As Boolean = True
        ' Covers DESCRIZIONE_GRUPPO_SUPPORTO and both DESCRIZIONE_TIPO_GRUPPO_SUPPORTO indices.
        ' Together they add three support-group identifiers.
        Dim SwDescrizioneGruppoSupportoGiaCaricata As Boolean = True
        ' Despite its name, guards the whole contract, priority, coverage and supplier block: four
        ' Case values and four identifiers. The limit functions also pass these identifiers as
        ' arguments. That neither reads nor sets this flag, because arguments inside a function
        ' call are not select-list columns.
        Dim SwDescrizioneFornitoreGiaCaricata As Boolean = True
        ' Covers the three DESCRIZIONE_TIPO_PROBLEMA indices.
        Dim SwDescrizioneTipoProblemaGiaCaricata As Boolean = True
        ' Covers the three DESCRIZIONE_TIPO_SOLUZIONE indices. Counting the object flag above,
        ' thirteen flags guard thirteen blocks, one each. Every other non-empty Case appends its
        ' fragments each time it is reached.
        Dim SwDescrizioneTipoSoluzioneGiaCaricata As Boolean = True

        'Stringhe SQL per il Count(*)
        StringaCountSQL_internal = "Select count(*) as NumeroRecord"
        ' The count projections do not depend on which columns are visible. They are set the same
        ' way for every source.
        StringaCountSQLFallBackPrimoLivello_internal = "Select count(*) as NumeroRecord"
        ' The alias NumeroRecord is the same for all three sources, so the count can be read under
        ' one name whichever query ran. Unlike the select lists, none of the count strings reads
        ' SwSelectWithDistinct_internal.
        StringaCountSQLFallBackSecondoLivello_internal = "Select count(*) as NumeroRecord"

        'Stringhe SQL per l'Order By
        StringaOrderSQL_internal = " order by Organizzazioni.DescrizioneOrganizzazione, StoricoChiamate.SIDTipoChiamata, StoricoChiamate.AnnoRiferimento, StoricoChiamate.NumeroChiamata"
        ' Same sort keys as the main order-by, qualified by the view the fallback reads. The
        ' leading space lets the string be appended directly after the rest of a statement.
        StringaOrderSQLFallBackPrimoLivello_internal = " order by Organizzazioni.DescrizioneOrganizzazione, VWElencoChiamateChiuse.SIDTipoChiamata, VWElencoChiamateChiuse.AnnoRiferimento, VWElencoChiamateChiuse.NumeroChiamata"
        ' Same sort keys, qualified by the second fallback view.
        StringaOrderSQLFallBackSecondoLivello_internal = " order by Organizzazioni.DescrizioneOrganizzazione, VWListOfTicketsAssignedToMe.SIDTipoChiamata, VWListOfTicketsAssignedToMe.AnnoRiferimento, VWListOfTicketsAssignedToMe.NumeroChiamata"

        'definizione delle colonne ((select) presenti nella query
        StringaQuerySQL_internal = "select"
        ' The distinct switch is read the same way for all three queries, so they always agree on
        ' whether duplicates are removed.
        If SwSelectWithDistinct_internal Then StringaQuerySQL_internal &= " distinct"
        ' Example with distinct on: after this append the string reads 'select distinct
        ' Organizzazioni.DescrizioneOrganizzazione,'. The three leading spaces separate the first
        ' field from 'select' or ' distinct'; without them the text would run together as
        ' 'distinctOrganizzazioni'. The string was assigned with '=' just above, so a repeated
        ' call replaces the earlier text instead of adding to it.
        StringaQuerySQL_internal &= "   Organizzazioni.DescrizioneOrganizzazione,"
        ' The key fields are qualified by StoricoChiamate and the description by Organizzazioni,
        ' so the complete statement needs both names in scope. None of the strings built here
        ' holds a FROM or WHERE clause.
        StringaQuerySQL_internal &= "   StoricoChiamate.SIDOrganizzazione,"
        ' SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento and NumeroChiamata form the tuple
        ' passed first, in this order, to every dbo function appended below. The order-by uses the
        ' last three of these, plus the organization description in place of SIDOrganizzazione.
        StringaQuerySQL_internal &= "   StoricoChiamate.SIDTipoChiamata,"
        StringaQuerySQL_internal &= "   StoricoChiamate.AnnoRiferimento,"
        ' The base list has no trailing comma. Every optional fragment below starts with ", "
        ' instead. If no optional column is visible, each query selects only these five fields.
        StringaQuerySQL_internal &= "   StoricoChiamate.NumeroChiamata"

        ' First fallback: the same base fields as the main query, read from
        ' VWElencoChiamateChiuse.
        StringaQuerySQLFallBackPrimoLivello_internal = "select"
        If SwSelectWithDistinct_internal Then StringaQuerySQLFallBackPrimoLivello_internal &= " distinct"
        ' Organizzazioni keeps its own qualifier in both fallbacks. Only the four key fields
        ' switch to the view, so the organization description is always read through
        ' Organizzazioni.
        StringaQuerySQLFallBackPrimoLivello_internal &= "   Organizzazioni.DescrizioneOrganizzazione,"
        StringaQuerySQLFallBackPrimoLivello_internal &= "   VWElencoChiamateChiuse.SIDOrganizzazione,"
        StringaQuerySQLFallBackPrimoLivello_internal &= "   VWElencoChiamateChiuse.SIDTipoChiamata,"
        StringaQuerySQLFallBackPrimoLivello_internal &= "   VWElencoChiamateChiuse.AnnoRiferimento,"
        ' Example with distinct off and no optional column visible: the first fallback reads
        ' 'select   Organizzazioni.DescrizioneOrganizzazione,
        ' VWElencoChiamateChiuse.SIDOrganizzazione,   VWElencoChiamateChiuse.SIDTipoChiamata,
        ' VWElencoChiamateChiuse.AnnoRiferimento,   VWElencoChiamateChiuse.NumeroChiamata'.
        StringaQuerySQLFallBackPrimoLivello_internal &= "   VWElencoChiamateChiuse.NumeroChiamata"

        ' Second fallback: the same base fields, read from VWListOfTicketsAssignedToMe.
        StringaQuerySQLFallBackSecondoLivello_internal = "select"
        If SwSelectWithDistinct_internal Then StringaQuerySQLFallBackSecondoLivello_internal &= " distinct"
        StringaQuerySQLFallBackSecondoLivello_internal &= "   Organizzazioni.DescrizioneOrganizzazione,"
        StringaQuerySQLFallBackSecondoLivello_internal &= "   VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
        StringaQuerySQLFallBackSecondoLivello_internal &= "   VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
        StringaQuerySQLFallBackSecondoLivello_internal &= "   VWListOfTicketsAssignedToMe.AnnoRiferimento,"
        ' Only the qualifier separates this block from the first fallback. A new base field
        ' belongs at the same position in all three blocks. If it becomes the last one it must
        ' have no trailing comma, because optional fragments bring their own leading comma.
        StringaQuerySQLFallBackSecondoLivello_internal &= "   VWListOfTicketsAssignedToMe.NumeroChiamata"

        ' Walks the columns in display order. Optional fields are therefore appended in on-screen
        ' order. A grouped block is appended at the position of the first visible member of its
        ' group.
        For IndiceColonna = TabellaChiamateChiuse_internal.PRIMA_COLONNA To TabellaChiamateChiuse_internal.ULTIMA_COLONNA
            ' Display positions with no column assigned return Nothing and are skipped.
            If TabellaChiamateChiuse_internal.ColonnaPerOrdine(IndiceColonna) IsNot Nothing Then
                ' Hidden columns contribute no fields, which keeps the queries narrow.
                If TabellaChiamateChiuse_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna Then
                    ' The switch is on the column's identity, not its display position. The cases
                    ' for organization description, call type, year and call number are empty
                    ' because those fields are always in the base select. The DEPRECATO_ cases are
                    ' empty too, so those columns add nothing to any of the three queries.
                    Select Case TabellaChiamateChiuse_internal.ColonnaPerOrdine(IndiceColonna).IndiceColonna

                        '------------------------------------------
                        'Colonna DescrizioneOrganizzazione
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE

                        '------------------------------------------
                        'Colonna Codice_Tipo_Chiamata
                        Case IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA

                        '------------------------------------------
                        'Colonna AnnoRiferimento
                        Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO

                        '------------------------------------------
                        'Colonna NumeroChiamata
                        Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA

                        '------------------------------------------
                        'Colonna DescrizioneHardware
                        Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE

                        '------------------------------------------
                        'Colonna NomeContatto
                        Case IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO

                        '------------------------------------------
                        'Colonna TelefonoContatto
                        Case IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO

                        '------------------------------------------
                        'Colonna EmailContatto
                        Case IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO

                        '------------------------------------------
                        'Colonna DataApertura
                        Case IndiceColonnaTabellaChiamate.DATA_APERTURA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
                            ' DATA_APERTURA and LOGIN_OPERATORE_APERTURA both need DataApertura
                            ' and the login name. Example: if both are visible, whichever comes
                            ' first in display order appends both fields, and the second finds the
                            ' flag False and adds nothing. If only LOGIN_OPERATORE_APERTURA is
                            ' visible, DataApertura is still selected.
                            If SwDataAperturaGiaCaricata Then
                                ' Cleared before the appends. Nothing between here and End If
                                ' reads the flag, so where it is cleared inside the block does not
                                ' change the result.
                                SwDataAperturaGiaCaricata = False

                                ' Joined to the last base field, the main query now ends with
                                ' '...StoricoChiamate.NumeroChiamata,
                                ' StoricoChiamate.DataApertura'. DataApertura keeps its stored
                                ' name in every query; only the suser_sname expression below needs
                                ' an alias.
                                StringaQuerySQL_internal &= ", StoricoChiamate.DataApertura"
                                ' suser_sname turns the stored security identifier into a login
                                ' name. The alias gives the computed value a fixed column name,
                                ' and it is the same in all three queries.
                                StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura"

                                ' The fallback fragments mirror the main ones field for field.
                                ' After this block each of the three lists has gained exactly two
                                ' columns, DataApertura and LoginOperatoreApertura.
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataApertura"
                                ' Same alias as in the main query; the suser_sname argument here
                                ' is the view's SIDOperatoreApertura.
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWElencoChiamateChiuse.SIDOperatoreApertura) as LoginOperatoreApertura"

                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataApertura"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreApertura) as LoginOperatoreApertura"
                            End If

                        '------------------------------------------
                        'Colonna Prossima_Scadenza
                        Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
                            ' Has no flag: only the PROSSIMA_SCADENZA case appends it. The
                            ' function takes the four key fields, then supplier, contract,
                            ' coverage, priority and opening date. The argument order must match
                            ' across all three queries.
                            StringaQuerySQL_internal &= ", dbo.FNDateNearestLimit(StoricoChiamate.SIDOrganizzazione,"
                            ' Each continuation line starts with padding spaces and ends with a
                            ' comma, so the joined text reads
                            ' 'dbo.FNDateNearestLimit(StoricoChiamate.SIDOrganizzazione,
                            ' StoricoChiamate.SIDTipoChiamata,...'. The padding only aligns the
                            ' source text. The trailing commas separate the arguments, and the
                            ' last argument closes the call with ')'.
                            StringaQuerySQL_internal &= "                         StoricoChiamate.SIDTipoChiamata,"
                            StringaQuerySQL_internal &= "                         StoricoChiamate.AnnoRiferimento,"
                            StringaQuerySQL_internal &= "                         StoricoChiamate.NumeroChiamata,"
                            ' The supplier, contract, coverage and priority identifiers are passed
                            ' here whether or not their own group is selected. Because they sit
                            ' inside the call, they add no select-list column and neither read nor
                            ' set SwDescrizioneFornitoreGiaCaricata.
                            StringaQuerySQL_internal &= "                         StoricoChiamate.SIDFornitoreSupporto,"
                            StringaQuerySQL_internal &= "                         StoricoChiamate.SIDContratto,"
                            StringaQuerySQL_internal &= "                         StoricoChiamate.SIDCopertura,"
                            StringaQuerySQL_internal &= "                         StoricoChiamate.SIDPriorità,"
                            ' The call closes with no 'as' clause, unlike DataResponseLimite,
                            ' DataStartProcessingLimite and DataFixLimite further down.
                            StringaQuerySQL_internal &= "                         StoricoChiamate.DataApertura)"

                            ' In each fallback only the qualifier of every argument changes. The
                            ' function name, argument count and argument positions stay the same
                            ' as in the main query.
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNDateNearestLimit(VWElencoChiamateChiuse.SIDOrganizzazione,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWElencoChiamateChiuse.SIDTipoChiamata,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWElencoChiamateChiuse.AnnoRiferimento,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWElencoChiamateChiuse.NumeroChiamata,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWElencoChiamateChiuse.SIDFornitoreSupporto,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWElencoChiamateChiuse.SIDContratto,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWElencoChiamateChiuse.SIDCopertura,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWElencoChiamateChiuse.SIDPriorità,"
                            ' The fallback call ends exactly like the main one: DataApertura, then
                            ' ')', with no alias.
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                         VWElencoChiamateChiuse.DataApertura)"

                            StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNDateNearestLimit(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.NumeroChiamata,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDFornitoreSupporto,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDContratto,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDCopertura,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.SIDPriorità,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                         VWListOfTicketsAssignedToMe.DataApertura)"

                        '------------------------------------------
                        'Colonna StatoChiamata
                        Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
                            ' Status is computed from the four key fields alone. The argument
                            ' order must match in all three queries.
                            StringaQuerySQL_internal &= ", dbo.FNTicketStatus(StoricoChiamate.SIDOrganizzazione,"
                            ' FNTicketStatus receives only the key tuple, so no other column needs
                            ' to be visible for the status to be computed.
                            StringaQuerySQL_internal &= "                     StoricoChiamate.SIDTipoChiamata,"
                            StringaQuerySQL_internal &= "                     StoricoChiamate.AnnoRiferimento,"
                            ' Like FNDateNearestLimit, this expression ends without 'as', so this
                            ' method sets no column name for it.
                            StringaQuerySQL_internal &= "                     StoricoChiamate.NumeroChiamata)"

                            StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNTicketStatus(VWElencoChiamateChiuse.SIDOrganizzazione,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWElencoChiamateChiuse.SIDTipoChiamata,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWElencoChiamateChiuse.AnnoRiferimento,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                     VWElencoChiamateChiuse.NumeroChiamata)"

                            StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNTicketStatus(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.NumeroChiamata)"

                        '------------------------------------------
                        'Colonna TipoGruppoSupporto1
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2
                            ' Three screen columns depend on the same three identifiers, so all
                            ' three are appended together the first time any of them is visible.
                            If SwDescrizioneGruppoSupportoGiaCaricata Then
                                SwDescrizioneGruppoSupportoGiaCaricata = False
                                ' Type 1, type 2 and group identifiers are appended in that order
                                ' to each string. After the block the main query ends with ',
                                ' StoricoChiamate.SIDTipoGruppoSupporto1,
                                ' StoricoChiamate.SIDTipoGruppoSupporto2,
                                ' StoricoChiamate.SIDGruppoSupporto'. Appends to the three strings
                                ' are interleaved; only the order within each string matters.
                                StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoGruppoSupporto1"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDTipoGruppoSupporto1"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto1"

                                StringaQuerySQL_internal &= ", StoricoChiamate.SIDTipoGruppoSupporto2"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDTipoGruppoSupporto2"
                                ' Because all three identifiers are appended, showing only
                                ' DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2 still selects
                                ' SIDTipoGruppoSupporto1 and SIDGruppoSupporto as well.
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto2"

                                StringaQuerySQL_internal &= ", StoricoChiamate.SIDGruppoSupporto"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDGruppoSupporto"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDGruppoSupporto"
                            End If

                        '------------------------------------------
                        'Colonna PrimaAssegnazione
                        Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO, IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE
                            ' Four screen columns share these fields: the first and current
                            ' assignment dates and the two operator logins. All four are appended
                            ' on the first visible member.
                            If SwDataAssegnazioneGiaCaricata Then
                                ' Example: with only DATA_ASSEGNAZIONE_CORRENTE visible, all four
                                ' fields are still added at that column's display position. That
                                ' is four fragments per string, twelve across the three.
                                SwDataAssegnazioneGiaCaricata = False
                                StringaQuerySQL_internal &= ", StoricoChiamate.DataPrimaAssegnazione"
                                StringaQuerySQL_internal &= ", StoricoChiamate.DataAssegnazioneCorrente"
                                ' The two logins come from different SID fields,
                                ' SIDOperatoreAssegnazione and SIDOperatoreAssegnato, so they need
                                ' different aliases. One shared alias would give the result set
                                ' two columns with the same name.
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

                        '------------------------------------------
                        'Colonna DataSOspensione
                        Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
                            ' Suspension date and the suspending operator's login are appended
                            ' together, once per query.
                            If SwDataSospensioneGiaCaricata Then
                                SwDataSospensioneGiaCaricata = False

                                ' Every login alias is LoginOperatore followed by the event:
                                ' Apertura, Assegnazione, Assegnato, Sospensione, Chiusura,
                                ' Annullamento, Valutazione or Modifica. Each alias is written by
                                ' only one guarded block, so no two blocks produce the same name.
                                StringaQuerySQL_internal &= ", StoricoChiamate.DataSospensione"
                                StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione"

                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataSospensione"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWElencoChiamateChiuse.SIDOperatoreSospensione) as LoginOperatoreSospensione"

                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataSospensione"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreSospensione) as LoginOperatoreSospensione"
                            End If

                        '------------------------------------------
                        'Colonna DescrizioneSospensione
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
                            ' Only the identifier SIDSospensione is selected here. The description
                            ' itself is not part of this query.
                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDSospensione"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDSospensione"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDSospensione"


                        '------------------------------------------
                        'Colonna DataChiusura
                        Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
                            ' Closing date and the closing operator's login are appended together,
                            ' once per query.
                            If SwDataChiusuraGiaCaricata Then
                                SwDataChiusuraGiaCaricata = False

                                ' DataChiusura reaches the queries only through this block. If
                                ' neither DATA_CHIUSURA nor LOGIN_OPERATORE_CHIUSURA is visible,
                                ' no query selects the closing date.
                                StringaQuerySQL_internal &= ", StoricoChiamate.DataChiusura"
                                StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura"

                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataChiusura"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWElencoChiamateChiuse.SIDOperatoreChiusura) as LoginOperatoreChiusura"

                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataChiusura"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreChiusura) as LoginOperatoreChiusura"
                            End If

                        '------------------------------------------
                        'Colonna DescrizioneContratto
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA, IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA, IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO
                            ' Contract, priority, coverage and supplier descriptions all depend on
                            ' the same four identifiers. Showing any one of them appends all four,
                            ' once.
                            If SwDescrizioneFornitoreGiaCaricata Then
                                ' The flag is named after the supplier, but it guards all four
                                ' Case values listed above it, and any one of them clears it.
                                SwDescrizioneFornitoreGiaCaricata = False

                                ' Selected in the order supplier, contract, priority, coverage.
                                ' The limit functions take supplier, contract, coverage, priority.
                                ' The select-list order and the argument order are independent, so
                                ' neither needs to change when the other does.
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

                        '------------------------------------------
                        'Colonna DescrizioneFlag
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
                            ' Each flag description or flag note maps to exactly one field. These
                            ' cases have no guard flag.
                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDFlag1"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDFlag1"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDFlag1"

                        Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
                            ' The note is a stored text field, while the matching description case
                            ' selects only SIDFlag1. Either can be shown without the other.
                            StringaQuerySQL_internal &= ", StoricoChiamate.NoteFlag1"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.NoteFlag1"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteFlag1"

                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDFlag2"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDFlag2"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDFlag2"

                        Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
                            StringaQuerySQL_internal &= ", StoricoChiamate.NoteFlag2"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.NoteFlag2"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteFlag2"

                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
                            ' Flag 3 follows the same one-column, one-field rule as flags 1 and 2:
                            ' each visible case adds one fragment per query.
                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDFlag3"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDFlag3"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDFlag3"

                        Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
                            StringaQuerySQL_internal &= ", StoricoChiamate.NoteFlag3"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.NoteFlag3"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteFlag3"

                        '------------------------------------------
                        'Colonna durataSospensione
                        Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE
                            ' Total suspension time is computed from the four key fields and
                            ' returned under the alias MinutiSospensioneTotali in all three
                            ' queries.
                            StringaQuerySQL_internal &= ", dbo.FNSuspensionTotalTime(StoricoChiamate.SIDOrganizzazione,"
                            ' Unlike the limit functions, this call takes only the key tuple. No
                            ' supplier, contract, coverage, priority or opening date is passed.
                            StringaQuerySQL_internal &= "                            StoricoChiamate.SIDTipoChiamata,"
                            StringaQuerySQL_internal &= "                            StoricoChiamate.AnnoRiferimento,"
                            ' MinutiSospensioneTotali differs from MinutiLavorazioneTotali, used
                            ' for DURATA_LAVORAZIONE, so both durations can be visible together
                            ' without a name clash.
                            StringaQuerySQL_internal &= "                            StoricoChiamate.NumeroChiamata) as MinutiSospensioneTotali"

                            StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNSuspensionTotalTime(VWElencoChiamateChiuse.SIDOrganizzazione,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWElencoChiamateChiuse.SIDTipoChiamata,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWElencoChiamateChiuse.AnnoRiferimento,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWElencoChiamateChiuse.NumeroChiamata) as MinutiSospensioneTotali"

                            StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNSuspensionTotalTime(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.NumeroChiamata) as MinutiSospensioneTotali"

                        '------------------------------------------
                        'Colonna TipoOggetto
                        Case IndiceColonnaTabellaChiamate.TIPO_OGGETTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO
                            ' Object type and object description share TipoOggetto and SIDOggetto.
                            ' Both fields are appended together, once per query.
                            If SwDescrizioneObjectGiaCaricata Then
                                SwDescrizioneObjectGiaCaricata = False
                                ' Both fields go in one fragment, so TipoOggetto always comes
                                ' before SIDOggetto. After this block the main query ends with ',
                                ' StoricoChiamate.TipoOggetto, StoricoChiamate.SIDOggetto',
                                ' whichever of TIPO_OGGETTO or DESCRIZIONE_OGGETTO was met first.
                                StringaQuerySQL_internal &= ", StoricoChiamate.TipoOggetto, StoricoChiamate.SIDOggetto"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.TipoOggetto, VWElencoChiamateChiuse.SIDOggetto"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.TipoOggetto, VWListOfTicketsAssignedToMe.SIDOggetto"
                            End If

                        '------------------------------------------
                        'Colonna DescrizionePostazioneContatto
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO
                            ' Only the workstation identifier is selected. The description is not
                            ' part of this query.
                            StringaQuerySQL_internal &= ", StoricoChiamate.SIDPostazioneContatto"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.SIDPostazioneContatto"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.SIDPostazioneContatto"

                        '------------------------------------------
                        'Colonna NomeContattoAlternativo
                        Case IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO
                            ' The five alternative-contact fields (name, phone, email, address and
                            ' notes) are each tied to one screen column and appended
                            ' independently, without flags.
                            StringaQuerySQL_internal &= ", StoricoChiamate.NomeContattoAlternativo"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.NomeContattoAlternativo"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NomeContattoAlternativo"

                        '------------------------------------------
                        'Colonna TelefonoContattoAlternativo
                        Case IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO
                            StringaQuerySQL_internal &= ", StoricoChiamate.TelefonoContattoAlternativo"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.TelefonoContattoAlternativo"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.TelefonoContattoAlternativo"

                        '------------------------------------------
                        'Colonna EmailContattoAlternativo
                        Case IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO
                            StringaQuerySQL_internal &= ", StoricoChiamate.EmailContattoAlternativo"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.EmailContattoAlternativo"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.EmailContattoAlternativo"

                        '------------------------------------------
                        'Colonna IndirizzoContattoAlternativo
                        Case IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO
                            ' Example: with EMAIL_CONTATTO_ALTERNATIVO shown after
                            ' INDIRIZZO_CONTATTO_ALTERNATIVO on screen, the main query gets
                            ' IndirizzoContattoAlternativo before EmailContattoAlternativo. That
                            ' is the reverse of the order of these Case branches, because field
                            ' order follows the screen, not this listing.
                            StringaQuerySQL_internal &= ", StoricoChiamate.IndirizzoContattoAlternativo"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.IndirizzoContattoAlternativo"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.IndirizzoContattoAlternativo"

                        '------------------------------------------
                        'Colonna NoteContattoAlternativo
                        Case IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO
                            StringaQuerySQL_internal &= ", StoricoChiamate.NoteContattoAlternativo"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.NoteContattoAlternativo"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteContattoAlternativo"

                        '------------------------------------------
                        'Colonna DescrizioneTipoProblema
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3
                            ' The three problem-type descriptions share one block. Showing any of
                            ' them appends all three identifiers, once.
                            If SwDescrizioneTipoProblemaGiaCaricata Then
                                ' Example: with only DESCRIZIONE_TIPO_PROBLEMA3 visible,
                                ' SIDTipoProblema1, SIDTipoProblema2 and SIDTipoProblema3 are all
                                ' appended, in that order, at that column's display position.
                                SwDescrizioneTipoProblemaGiaCaricata = False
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

                        '------------------------------------------
                        'Colonna TitoloProblema
                        Case IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA
                            ' TitoloProblema and NoteProblema are stored fields. Each is added by
                            ' its own column, with no flag, independent of the problem-type block.
                            StringaQuerySQL_internal &= ", StoricoChiamate.TitoloProblema"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.TitoloProblema"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.TitoloProblema"

                        '------------------------------------------
                        'Colonna NoteProblema
                        Case IndiceColonnaTabellaChiamate.NOTE_PROBLEMA
                            StringaQuerySQL_internal &= ", StoricoChiamate.NoteProblema"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.NoteProblema"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteProblema"

                        '------------------------------------------
                        'Colonna Annullamento
                        Case IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO
                            ' Cancellation date and the cancelling operator's login are appended
                            ' together, once per query.
                            If SwDataAnnullamentoGiaCaricata Then
                                SwDataAnnullamentoGiaCaricata = False

                                ' DataAnnullamento keeps its stored name. Only the login
                                ' expression gets an alias, LoginOperatoreAnnullamento, and it is
                                ' the same in all three strings.
                                StringaQuerySQL_internal &= ", StoricoChiamate.DataAnnullamento"
                                StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreAnnullamento) as LoginOperatoreAnnullamento"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataAnnullamento"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWElencoChiamateChiuse.SIDOperatoreAnnullamento) as LoginOperatoreAnnullamento"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataAnnullamento"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreAnnullamento) as LoginOperatoreAnnullamento"
                            End If

                        '------------------------------------------
                        'Colonna DataPrimaLavorazione
                        Case IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE
                            ' Has no guard flag; only DATA_PRIMA_LAVORAZIONE appends this field.
                            StringaQuerySQL_internal &= ", StoricoChiamate.DataPrimaLavorazione"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataPrimaLavorazione"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataPrimaLavorazione"

                        '------------------------------------------
                        'Colonna DataLavorazioneCorrente
                        Case IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE
                            ' This flag covers a case with a single column index. The field is
                            ' therefore added at most once however often that index is reached.
                            If SwDataLavorazioneCorrenteGiaCaricata Then
                                SwDataLavorazioneCorrenteGiaCaricata = False
                                StringaQuerySQL_internal &= ", StoricoChiamate.DataLavorazioneCorrente"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataLavorazioneCorrente"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataLavorazioneCorrente"
                            End If

                        '------------------------------------------
                        'Colonna DurataLavorazione
                        Case IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE
                            ' Total processing time is computed from the four key fields and
                            ' returned under the alias MinutiLavorazioneTotali.
                            StringaQuerySQL_internal &= ", dbo.FNProcessingTotalTime(StoricoChiamate.SIDOrganizzazione,"
                            ' Same key tuple, in the same order, as FNSuspensionTotalTime and
                            ' FNTicketStatus.
                            StringaQuerySQL_internal &= "                            StoricoChiamate.SIDTipoChiamata,"
                            StringaQuerySQL_internal &= "                            StoricoChiamate.AnnoRiferimento,"
                            ' The alias MinutiLavorazioneTotali is the same in all three queries,
                            ' so the duration can be read under one name whichever query ran.
                            StringaQuerySQL_internal &= "                            StoricoChiamate.NumeroChiamata) as MinutiLavorazioneTotali"

                            StringaQuerySQLFallBackPrimoLivello_internal &= ", dbo.FNProcessingTotalTime(VWElencoChiamateChiuse.SIDOrganizzazione,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWElencoChiamateChiuse.SIDTipoChiamata,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWElencoChiamateChiuse.AnnoRiferimento,"
                            StringaQuerySQLFallBackPrimoLivello_internal &= "                            VWElencoChiamateChiuse.NumeroChiamata) as MinutiLavorazioneTotali"

                            StringaQuerySQLFallBackSecondoLivello_internal &= ", dbo.FNProcessingTotalTime(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                            VWListOfTicketsAssignedToMe.NumeroChiamata) as MinutiLavorazioneTotali"

                        '------------------------------------------
                        'Colonna DescrizioneTipoSoluzione
                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3
                            ' The three solution-type descriptions share one block. Showing any of
                            ' them appends all three identifiers, once.
                            If SwDescrizioneTipoSoluzioneGiaCaricata Then
                                SwDescrizioneTipoSoluzioneGiaCaricata = False
                                ' Mirrors the problem-type block field for field, appending
                                ' SIDTipoSoluzione1, 2 and 3 in that order to each string.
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

                        '------------------------------------------
                        'Colonna NoteSoluzione
                        Case IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE
                            ' NoteSoluzione is independent of the solution-type block and can be
                            ' selected without any SIDTipoSoluzione field.
                            StringaQuerySQL_internal &= ", StoricoChiamate.NoteSoluzione"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.NoteSoluzione"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.NoteSoluzione"

                        '------------------------------------------
                        'Colonna DataValutazione
                        Case IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE
                            ' Evaluation date and the evaluating operator's login are appended
                            ' together, once per query.
                            If SwDataValutazioneGiaCaricata Then
                                SwDataValutazioneGiaCaricata = False

                                ' Example: if only LOGIN_OPERATORE_VALUTAZIONE is visible, each
                                ' query gains DataValutazione and LoginOperatoreValutazione but
                                ' not Valutazione, which only the VALUTAZIONE case adds.
                                StringaQuerySQL_internal &= ", StoricoChiamate.DataValutazione"
                                StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreValutazione) as LoginOperatoreValutazione"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataValutazione"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWElencoChiamateChiuse.SIDOperatoreValutazione) as LoginOperatoreValutazione"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataValutazione"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreValutazione) as LoginOperatoreValutazione"
                            End If

                        '------------------------------------------
                        'Colonna Valutazione
                        Case IndiceColonnaTabellaChiamate.VALUTAZIONE
                            ' Has no flag: appended each time the VALUTAZIONE case is reached,
                            ' independent of the evaluation-date block.
                            StringaQuerySQL_internal &= ", StoricoChiamate.Valutazione"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.Valutazione"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.Valutazione"

                        '------------------------------------------
                        'Colonna CodiceChiamataEsterna
                        Case IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA
                            ' A stored field added as is, with no flag and no alias.
                            StringaQuerySQL_internal &= ", StoricoChiamate.CodiceChiamataEsterna"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.CodiceChiamataEsterna"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.CodiceChiamataEsterna"

                        '------------------------------------------
                        'Colonna DataScadenzaAttivita
                        Case IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA
                            ' The field name contains an accented character and must match the
                            ' database column exactly in all three sources. The same applies to
                            ' SIDPriorità.
                            StringaQuerySQL_internal &= ", StoricoChiamate.DataScadenzaAttività"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataScadenzaAttività"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataScadenzaAttività"

                        '------------------------------------------
                        'Colonna PercentualeCompletamento
                        Case IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO
                            StringaQuerySQL_internal &= ", StoricoChiamate.PercentualeCompletamento"
                            StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.PercentualeCompletamento"
                            StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.PercentualeCompletamento"

                        '------------------------------------------
                        'Colonna DataModifica
                        Case IndiceColonnaTabellaChiamate.DATA_MODIFICA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA
                            ' Modification date and the modifying operator's login are appended
                            ' together, once per query.
                            If SwDataModificaGiaCaricata Then
                                SwDataModificaGiaCaricata = False
                                ' Example: if LOGIN_OPERATORE_MODIFICA stands before DATA_MODIFICA
                                ' on screen, both fields go in at the login column's position.
                                ' DataModifica is still written before LoginOperatoreModifica,
                                ' because the order inside a block is fixed whichever member
                                ' triggers it.
                                StringaQuerySQL_internal &= ", StoricoChiamate.DataModifica"
                                StringaQuerySQL_internal &= ", suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", VWElencoChiamateChiuse.DataModifica"
                                StringaQuerySQLFallBackPrimoLivello_internal &= ", suser_sname(VWElencoChiamateChiuse.SIDOperatoreModifica) as LoginOperatoreModifica"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", VWListOfTicketsAssignedToMe.DataModifica"
                                StringaQuerySQLFallBackSecondoLivello_internal &= ", suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreModifica) as LoginOperatoreModifica"
                            End If

                        '------------------------------------------
                        'Colonna DataResponseLimite
                        Case IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE
                            ' Takes the same nine arguments, in the same order, as the other limit
                            ' functions below: the four key fields, then supplier, contract,
                            ' coverage, priority and opening date.
                            StringaQuerySQL_internal &= ", dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione,"
                            ' The continuation lines use the same padding-and-trailing-comma
                            ' layout as FNDateNearestLimit. The joined text is one list of nine
                            ' arguments, closed by ')' and then the alias.
                            StringaQuerySQL_internal &= "                          StoricoChiamate.SIDTipoChiamata,"
                            StringaQuerySQL_internal &= "                          StoricoChiamate.AnnoRiferimento,"
                            StringaQuerySQL_internal &= "                          StoricoChiamate.NumeroChiamata,"
                            StringaQuerySQL_internal &= "                          StoricoChiamate.SIDFornitoreSupporto,"
                            StringaQuerySQL_internal &= "                          StoricoChiamate.SIDContratto,"
                            StringaQuerySQL_internal &= "                          StoricoChiamate.SIDCopertura,"
                            StringaQuerySQL_internal &= "                          StoricoChiamate.SIDPriorità,"
                            ' The alias gives the computed deadline a fixed column name, and both
                            ' fallbacks use the same one.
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

                        '------------------------------------------
                        'Colonna DataStartProcessingLimite
                        Case IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE
                            ' Same nine arguments, in the same order, as FNDateResponseLimit, with
                            ' the same alias in all three queries.
                            StringaQuerySQL_internal &= ", dbo.FNDateStartProcessingLimit(StoricoChiamate.SIDOrganizzazione,"
                            ' The padding width differs from one function to the next only so the
                            ' lines align under the function name. It has no effect on the SQL.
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

                        '------------------------------------------
                        'Colonna DataFixLimite
                        Case IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE
                            ' Same nine arguments, in the same order, as the other limit
                            ' functions, with the same alias in all three queries.
                            StringaQuerySQL_internal &= ", dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione,"
                            ' FNDateFixLimit is the last of the three aliased limit functions. All
                            ' three take the same nine-argument list and differ only in function
                            ' name and alias.
                            StringaQuerySQL_internal &= "                     StoricoChiamate.SIDTipoChiamata,"
                            StringaQuerySQL_internal &= "                     StoricoChiamate.AnnoRiferimento,"
                            StringaQuerySQL_internal &= "                     StoricoChiamate.NumeroChiamata,"
                            StringaQuerySQL_internal &= "                     StoricoChiamate.SIDFornitoreSupporto,"
                            StringaQuerySQL_internal &= "                     StoricoChiamate.SIDContratto,"
                            StringaQuerySQL_internal &= "                     StoricoChiamate.SIDCopertura,"
                            StringaQuerySQL_internal &= "                     StoricoChiamate.SIDPriorità,"
                            ' Example: with DATA_RESPONSE_LIMITE, DATA_START_PROCESSING_LIMITE and
                            ' DATA_FIX_LIMITE all visible, each query gains three computed
                            ' columns, each from its own call with the same nine arguments.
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
                            ' DATA_FIX_LIMITE is the last Case. Whatever was appended last, each
                            ' string ends with a field name, a closing ')' or an alias, never with
                            ' a comma, because every optional fragment puts its comma in front.
                            StringaQuerySQLFallBackSecondoLivello_internal &= "                     VWListOfTicketsAssignedToMe.DataApertura) as DataFixLimite"
                    End Select


                End If
            End If
        Next
    End Sub

#End Region

End Class

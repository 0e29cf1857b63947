' Refreshes one row of the ticket grid from the database. LeggiRigaTabellaChiamate takes the
' ticket key from the row Tag and picks the query strings for the open or closed list. It tries a
' main statement and then two fallback statements in turn on one connection, and reads the first
' returned row by position into an OggettoChiamata350. To do this it walks the visible grid
' columns in display order, so the reader ordinal advances in step with the column list of the
' SELECT. AggiungiParametriChiamata binds the same four key parameters to each command it is
' given. The routine depends on shared form state: the current list type, the column tables with
' their order and visibility, and the query string fields that a CaricaStringheSQL routine must
' fill before the statements are assembled.
Partial Public Class FormElencoChiamateEreditato351
    Inherits FormElencoChiamateEreditatoGenerico

#Region "Routines"
    ''' <summary>
    ''' Rereads the ticket held in grid row NumeroRiga and rewrites that row. The last three
    ''' arguments name the ticket the caller expects in the row; 0 for both year and number skips
    ''' that check. The row is left as it was when the index is outside the grid, the row holds
    ''' another ticket, the connection cannot be opened, all three statements fail, or no row is
    ''' returned.
    ''' </summary>
    Public Sub LeggiRigaTabellaChiamate(NumeroRiga As Integer, SIDTipoChiamataChiamataVisualizzata As Guid, AnnoRiferimentoChiamataVisualizzata As Short, NumeroChiamataVisualizzata As Integer)
        ' Built on every call. Fields whose grid column is hidden are never assigned by this
        ' routine before the row is rewritten.
        Dim OggettoChiamataAggiornato As OggettoChiamata350
        ' Holds the key of the ticket shown in the row, taken from the row Tag.
        Dim PuntatoreOggettoTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket
        ' Created once per call from the form's server and database names. It is shared by all
        ' three statement attempts and closed in the Finally block once the guarded section is
        ' entered.
        Dim Connessione As SqlClient.SqlConnection
        ' Holds the main command first and is then replaced by a new command for each fallback
        ' level, each with its own four parameters.
        Dim ComandoSQL As SqlClient.SqlCommand
        ' Stays Nothing when no ExecuteReader succeeds. It is also set back to Nothing after a
        ' normal Close, which is what the Nothing test in the Finally block relies on.
        Dim ReaderRiga As SqlClient.SqlDataReader
        ' Becomes True after a failed Open or a failed ExecuteReader. It is cleared before each
        ' fallback attempt, so after the last attempt it reflects only that attempt.
        Dim SwErrore As Boolean = False
        ' Keeps the text of the most recent exception caught while opening or executing. It is
        ' shown either right after a failed Open or after all three statements have failed.
        Dim MessaggioErrore As String = ""
        ' Main statement text: the query, from and join fields followed by StringaWhereSQL.
        Dim StringaSQL As String = ""
        ' First fallback text, run only when ExecuteReader on the main statement throws.
        Dim StringaSQLFallBackPrimoLivello As String = ""
        ' Second fallback text, run only when the first fallback also throws.
        Dim StringaSQLFallBackSecondoLivello As String = ""
        ' Only the two Case branches below assign the WHERE strings. With any other list type they
        ' keep their empty initial value.
        Dim StringaWhereSQL As String = ""
        ' Filters the first fallback source on the same four parameters as the main WHERE.
        Dim StringaWhereSQLFallBackPrimoLivello As String = ""
        ' Filters the second fallback source. Its view name depends on whether the open or the
        ' closed list is current.
        Dim StringaWhereSQLFallBackSecondoLivello As String = ""
        ' Ordinal of the last result column consumed. Every read increments it before using it.
        Dim IndiceColonnaLetta As Integer = 0
        ' These flags start True, meaning the group is still to be read.
        Dim SwLetturaFlagTipoOggettoEffettuata As Boolean = True
        ' Guards a two-column group: DataApertura, then LoginOperatoreApertura.
        Dim SwLetturaDateApertura As Boolean = True
        ' Guards a four-column group: two assignment dates followed by two assignment logins.
        Dim SwLetturaDateAssegnazione As Boolean = True
        ' Guards a two-column group: the suspension date and its login.
        Dim SwLetturaDateSospensione As Boolean = True
        ' Guards a two-column group: the closing date and its login.
        Dim SwLetturaDateChiusura As Boolean = True
        ' Guards a two-column group: the cancellation date and its login.
        Dim SwLetturaDateAnnullamento As Boolean = True
        ' Guards a single column, the current processing date. DATA_PRIMA_LAVORAZIONE has no flag
        ' of its own.
        Dim SwLetturaDateLavorazione As Boolean = True
        ' Guards a two-column group: the modification date and its login.
        Dim SwLetturaDateModifica As Boolean = True
        ' Guards a two-column group: the evaluation date and its login.
        Dim SwLetturaDateValutazione As Boolean = True
        ' Guards four GUID columns: supplier, contract, priority and coverage.
        Dim SwLetturaContratto As Boolean = True
        ' Guards three GUID columns: the two support group types and the support group.
        Dim SwLetturaGruppiSupporto As Boolean = True
        ' Guards the three problem type GUIDs.
        Dim SwLetturaTipiProblema As Boolean = True
        ' Guards the three solution type GUIDs.
        Dim SwLetturaTipiSoluzione As Boolean = True
        ' An index below 0 or at or beyond Rows.Count ends the routine without any effect.
        If NumeroRiga >= 0 And NumeroRiga < GrigliaDatiVB.Rows.Count Then
            ' Every grid row is expected to carry its ticket key in Tag. Both the identity check
            ' and the four query parameters come from this value.
            PuntatoreOggettoTicket = GrigliaDatiVB.Rows(NumeroRiga).Tag
            ' The key comes from the row Tag, not from the arguments, and supplies the four query
            ' parameters. The reads at the top of the row handling overwrite these fields with the
            ' stored values. Those values are equal, because the WHERE filters on all four.
            OggettoChiamataAggiornato.SIDOrganizzazione = PuntatoreOggettoTicket.SIDOrganizzazione
            OggettoChiamataAggiornato.SIDTipoChiamata = PuntatoreOggettoTicket.SIDTipoChiamata
            OggettoChiamataAggiornato.AnnoRiferimento = PuntatoreOggettoTicket.AnnoRiferimento
            OggettoChiamataAggiornato.NumeroChiamata = PuntatoreOggettoTicket.NumeroChiamata
            ' And binds tighter than Or, so this reads as (type, year and number all match) Or
            ' (year = 0 And number = 0). Passing 0 for both year and number refreshes whatever
            ' ticket the row holds, and the type argument is then ignored. Otherwise the row is
            ' refreshed only if it still holds the ticket the caller names. Example: the row holds
            ' number 15 and the caller passes number 16 with a nonzero year, so nothing is read.
            ' SIDOrganizzazione takes no part in the comparison. VB And and Or evaluate every
            ' operand.
            If OggettoChiamataAggiornato.SIDTipoChiamata = SIDTipoChiamataChiamataVisualizzata And OggettoChiamataAggiornato.AnnoRiferimento = AnnoRiferimentoChiamataVisualizzata And OggettoChiamataAggiornato.NumeroChiamata = NumeroChiamataVisualizzata Or AnnoRiferimentoChiamataVisualizzata = 0 And NumeroChiamataVisualizzata = 0 Then
                ' Loop variable for the display-order walk. Both list branches below use it.
                Dim IndiceColonna As Integer
                ' The same list type makes three choices that must agree: which query strings are
                ' loaded here, which column table is walked during reading, and which flag is
                ' passed when the row is rewritten. With a value other than these two, no column
                ' loop runs and no row is rewritten.
                Select Case TipoElencoCorrente_internal
                    Case TipoElencoChiamate.CHIAMATE_APERTE
                        ' Runs on every call, before the WHERE strings are built and before the
                        ' concatenation that uses its output. The reading loop for the open list
                        ' assumes that the column list produced here matches the current
                        ' visibility and order of TabellaChiamateAperte_internal.
                        CaricaStringheSQLTabellaChiamateAperte()
                        ' Each WHERE string begins with a space because it is appended directly
                        ' after the join text. The parameter names must match those added by
                        ' AggiungiParametriChiamata. The main statement filters StoricoChiamate,
                        ' the first fallback VWListOfTicketsAssignedToMyGroups and the second
                        ' VWListOfTicketsAssignedToMe.
                        StringaWhereSQL = " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                        StringaWhereSQL = StringaWhereSQL & "  and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                        StringaWhereSQL = StringaWhereSQL & "  and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                        StringaWhereSQL = StringaWhereSQL & "  and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                        ' The same four conditions, qualified by the first fallback view name.
                        ' That view must expose columns with these four names.
                        StringaWhereSQLFallBackPrimoLivello = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = @SIDOrganizzazione"
                        StringaWhereSQLFallBackPrimoLivello = StringaWhereSQLFallBackPrimoLivello & "  and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = @SIDTipoChiamata"
                        StringaWhereSQLFallBackPrimoLivello = StringaWhereSQLFallBackPrimoLivello & "  and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = @AnnoRiferimento"
                        StringaWhereSQLFallBackPrimoLivello = StringaWhereSQLFallBackPrimoLivello & "  and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = @NumeroChiamata"
                        ' The same four conditions, qualified by the second fallback view used for
                        ' the open list.
                        StringaWhereSQLFallBackSecondoLivello = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = @SIDOrganizzazione"
                        StringaWhereSQLFallBackSecondoLivello = StringaWhereSQLFallBackSecondoLivello & "  and VWListOfTicketsAssignedToMe.SIDTipoChiamata = @SIDTipoChiamata"
                        StringaWhereSQLFallBackSecondoLivello = StringaWhereSQLFallBackSecondoLivello & "  and VWListOfTicketsAssignedToMe.AnnoRiferimento = @AnnoRiferimento"
                        StringaWhereSQLFallBackSecondoLivello = StringaWhereSQLFallBackSecondoLivello & "  and VWListOfTicketsAssignedToMe.NumeroChiamata = @NumeroChiamata"
                    Case TipoElencoChiamate.CHIAMATE_CHIUSE
                        ' Loads the closed-list query strings. The WHERE strings built after it
                        ' differ from the open-list ones only at the second fallback level.
                        CaricaStringheSQLTabellaChiamateChiuse()
                        StringaWhereSQL = " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                        StringaWhereSQL = StringaWhereSQL & "  and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                        StringaWhereSQL = StringaWhereSQL & "  and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                        StringaWhereSQL = StringaWhereSQL & "  and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                        StringaWhereSQLFallBackPrimoLivello = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = @SIDOrganizzazione"
                        StringaWhereSQLFallBackPrimoLivello = StringaWhereSQLFallBackPrimoLivello & "  and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = @SIDTipoChiamata"
                        StringaWhereSQLFallBackPrimoLivello = StringaWhereSQLFallBackPrimoLivello & "  and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = @AnnoRiferimento"
                        StringaWhereSQLFallBackPrimoLivello = StringaWhereSQLFallBackPrimoLivello & "  and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = @NumeroChiamata"
                        ' For closed tickets the second fallback reads VWElencoChiamateChiuse
                        ' instead of VWListOfTicketsAssignedToMe. The main statement and the first
                        ' fallback use the same sources as for open tickets.
                        StringaWhereSQLFallBackSecondoLivello = " where VWElencoChiamateChiuse.SIDOrganizzazione = @SIDOrganizzazione"
                        StringaWhereSQLFallBackSecondoLivello = StringaWhereSQLFallBackSecondoLivello & "  and VWElencoChiamateChiuse.SIDTipoChiamata = @SIDTipoChiamata"
                        StringaWhereSQLFallBackSecondoLivello = StringaWhereSQLFallBackSecondoLivello & "  and VWElencoChiamateChiuse.AnnoRiferimento = @AnnoRiferimento"
                        StringaWhereSQLFallBackSecondoLivello = StringaWhereSQLFallBackSecondoLivello & "  and VWElencoChiamateChiuse.NumeroChiamata = @NumeroChiamata"
                End Select
                ' Whichever of the three statements succeeds, the same positional code below reads
                ' it. Each fallback level must therefore return exactly the same columns, types
                ' and order as the main statement; only the source and the WHERE may differ.
                ' StringaQuerySQL, StringaFromSQL, StringaJoinSQL and their fallback counterparts
                ' are fields filled by the CaricaStringheSQL call in the Select Case above, so
                ' that call must come before this concatenation.
                StringaSQL = StringaQuerySQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL
                ' Here the WHERE names VWListOfTicketsAssignedToMyGroups, so the first fallback
                ' from text must expose that view under that name.
                StringaSQLFallBackPrimoLivello = StringaQuerySQLFallBackPrimoLivello_internal & StringaFromSQLFallBackPrimoLivello_internal & StringaJoinSQLFallBackPrimoLivello_internal & StringaWhereSQLFallBackPrimoLivello
                ' This WHERE names VWListOfTicketsAssignedToMe for the open list and
                ' VWElencoChiamateChiuse for the closed list. The from and join text loaded for
                ' the same list type must name the matching view.
                StringaSQLFallBackSecondoLivello = StringaQuerySQLFallBackSecondoLivello_internal & StringaFromSQLFallBackSecondoLivello_internal & StringaJoinSQLFallBackSecondoLivello_internal & StringaWhereSQLFallBackSecondoLivello
                ' The connection string comes from LogiXSP_internal, built from NomeServer and
                ' NomeDataBase. A new connection is made on every refresh of a row.
                Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))
                ' If Open fails, SwErrore stays True and everything below is skipped. The message
                ' is kept in MessaggioErrore and shown to the user right away.
                Try
                    ' Opened before any command exists. The main statement and both fallbacks all
                    ' run on this one connection.
                    Connessione.Open()
                Catch ex As Exception
                    ' Setting the flag here is what skips the whole query block below.
                    SwErrore = True
                    MessaggioErrore = ex.Message
                    ' MsgBox is modal, so the routine waits for the user and then returns without
                    ' touching the row.
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                ' Entered only after a successful Open. From here on, the Finally block closes the
                ' connection on every path.
                If SwErrore = False Then
                    ' A Try with Finally and no Catch. An exception thrown outside the three
                    ' guarded ExecuteReader calls still leaves this routine, but only after the
                    ' reader and the connection are closed. Examples are a typed getter meeting
                    ' NULL or a failure while adding parameters.
                    Try
                    ' The main statement runs on the shared connection.
                    ComandoSQL = New SqlClient.SqlCommand(StringaSQL, Connessione)
                    ' Binds the key copied from the row Tag, not the caller's arguments.
                    AggiungiParametriChiamata(ComandoSQL, OggettoChiamataAggiornato)
                    Try
                        ' Only ExecuteReader is guarded at each level. A failure while reading
                        ' values further down is not retried on a fallback statement.
                        ReaderRiga = ComandoSQL.ExecuteReader
                    Catch ex As Exception
                        ' Only the flag and the message are set here. No message box appears yet,
                        ' because a fallback may still succeed.
                        SwErrore = True
                        MessaggioErrore = ex.Message
                    End Try
                    ' Any exception from ExecuteReader moves on to the next level, not only a
                    ' refused permission; a syntax error or a timeout in the main statement also
                    ' triggers the fallback. SwErrore is cleared before each retry, so only the
                    ' outcome of the last attempt decides what follows, and MessaggioErrore ends
                    ' up holding the message of the last failed level. A failed ExecuteReader
                    ' returns no reader, so the same connection can run the next command.
                    If SwErrore Then
                        ' Cleared so that the outcome of the first fallback alone decides whether
                        ' the second one runs.
                        SwErrore = False
                        ' Each attempt uses a new SqlCommand, and a parameter collection belongs
                        ' to a single command, so the four parameters are added again.
                        ComandoSQL = New SqlClient.SqlCommand(StringaSQLFallBackPrimoLivello, Connessione)
                        ' Adds the parameters again for the new command. The values are the same
                        ' as in the main attempt.
                        AggiungiParametriChiamata(ComandoSQL, OggettoChiamataAggiornato)
                        Try
                            ' If this succeeds, ReaderRiga refers to the first fallback's reader
                            ' and the second fallback is skipped.
                            ReaderRiga = ComandoSQL.ExecuteReader
                        Catch ex As Exception
                            ' Marks the first fallback as failed. MessaggioErrore now replaces the
                            ' message from the main statement.
                            SwErrore = True
                            MessaggioErrore = ex.Message
                        End Try
                        If SwErrore Then
                            ' Cleared so that only the second fallback decides whether the message
                            ' box appears.
                            SwErrore = False
                            ' Last level. If this one fails as well, the user sees its message,
                            ' not the messages of the earlier levels.
                            ComandoSQL = New SqlClient.SqlCommand(StringaSQLFallBackSecondoLivello, Connessione)
                            ' The same four parameter values are bound a third time.
                            AggiungiParametriChiamata(ComandoSQL, OggettoChiamataAggiornato)
                            Try
                                ' This is the last attempt. If it throws, SwErrore stays True and
                                ' the Else branch below reports the failure.
                                ReaderRiga = ComandoSQL.ExecuteReader
                            Catch ex As Exception
                                SwErrore = True
                                MessaggioErrore = ex.Message
                            End Try
                        End If
                    End If
                    ' When this is True, exactly one of the three ExecuteReader calls returned a
                    ' reader, and ReaderRiga holds it.
                    If SwErrore = False Then
                        ' Inside this With, each leading dot, as in .GetGuid or .Close, refers to
                        ' the reader of whichever level succeeded.
                        With ReaderRiga
                            ' No row means the statement that ran did not find the ticket. The
                            ' grid row stays unchanged and no message is shown. Only the first row
                            ' is read, since the WHERE fixes the whole key.
                            If .HasRows Then
                                ' The return value is not tested. HasRows was True, so this first
                                ' call moves onto a row.
                                .Read()
                                ' Each Sw flag marks a group of result columns that has not been
                                ' read yet; True means still to read. Several grid columns can
                                ' share one group, for example DATA_APERTURA and
                                ' LOGIN_OPERATORE_APERTURA. The first visible column of the group
                                ' reads every result column of the group and clears the flag, and
                                ' later columns of the same group read nothing. The SELECT lists
                                ' must therefore emit each group once, at the position of its
                                ' first visible grid column. Example: with
                                ' LOGIN_OPERATORE_APERTURA shown before DATA_APERTURA, both values
                                ' are still read at that first position, date then login.
                                SwLetturaFlagTipoOggettoEffettuata = True
                                SwLetturaDateApertura = True
                                SwLetturaDateAssegnazione = True
                                SwLetturaDateSospensione = True
                                SwLetturaDateChiusura = True
                                SwLetturaDateAnnullamento = True
                                SwLetturaDateLavorazione = True
                                SwLetturaDateModifica = True
                                SwLetturaDateValutazione = True
                                SwLetturaContratto = True
                                SwLetturaGruppiSupporto = True
                                SwLetturaTipiProblema = True
                                SwLetturaTipiSoluzione = True
                                ' Every query starts with the same five fixed result columns. They
                                ' are 0 organization description, 1 SIDOrganizzazione, 2
                                ' SIDTipoChiamata, 3 AnnoRiferimento and 4 NumeroChiamata. After
                                ' them IndiceColonnaLetta stays at 4, and each later read
                                ' increments it first, so the first optional column is at ordinal
                                ' 5. Example: if the visible columns in display order are
                                ' STATO_CHIAMATA and then DATA_APERTURA, the reader is read at 5
                                ' for StatoChiamata, 6 for DataApertura and 7 for
                                ' LoginOperatoreApertura.
                                IndiceColonnaLetta = 0
                                ' GetString throws on NULL and there is no Try, so the
                                ' organization description must be non-NULL in every statement.
                                ' Trim drops leading and trailing spaces before the value reaches
                                ' the row.
                                OggettoChiamataAggiornato.DescrizioneOrganizzazione = .GetString(IndiceColonnaLetta).Trim
                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                ' The organization GUID has no Try, so it must be a non-NULL
                                ' uniqueidentifier. The same holds for the type GUID on the next
                                ' read.
                                OggettoChiamataAggiornato.SIDOrganizzazione = .GetGuid(IndiceColonnaLetta)
                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                OggettoChiamataAggiornato.SIDTipoChiamata = .GetGuid(IndiceColonnaLetta)
                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                ' SqlDataReader typed getters do not convert. The year must come
                                ' back as smallint and the number as int, matching the Short and
                                ' Integer used for the key and its parameters.
                                OggettoChiamataAggiornato.AnnoRiferimento = .GetInt16(IndiceColonnaLetta)
                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                OggettoChiamataAggiornato.NumeroChiamata = .GetInt32(IndiceColonnaLetta)
                                ' Chooses the column table that describes the optional result
                                ' columns. It agrees with the query strings chosen earlier because
                                ' both tests read TipoElencoCorrente_internal during the same
                                ' call.
                                Select Case TipoElencoCorrente_internal
                                    Case TipoElencoChiamate.CHIAMATE_APERTE
                                        ' Columns are walked in display order through
                                        ' ColonnaPerOrdine, from PRIMA_COLONNA to ULTIMA_COLONNA
                                        ' inclusive, and that order is the order of the optional
                                        ' result columns. Empty slots and hidden columns are
                                        ' skipped without moving IndiceColonnaLetta. The SELECT
                                        ' built by CaricaStringheSQLTabellaChiamateAperte must
                                        ' therefore contain exactly the shown columns, in this
                                        ' same order and with the group sizes used below. One
                                        ' result column too many or too few shifts every later
                                        ' read into the wrong field, or makes a typed getter throw
                                        ' InvalidCastException.
                                        For IndiceColonna = TabellaChiamateAperte_internal.PRIMA_COLONNA To TabellaChiamateAperte_internal.ULTIMA_COLONNA
                                            ' Empty display slots hold Nothing. Testing for that
                                            ' first means SwMostraColonna is never read on a
                                            ' missing entry.
                                            If TabellaChiamateAperte_internal.ColonnaPerOrdine(IndiceColonna) IsNot Nothing Then
                                                ' A hidden column consumes nothing, and
                                                ' SwMostraColonna alone decides this. The SELECT
                                                ' must therefore follow the same flag.
                                                If TabellaChiamateAperte_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna Then
                                                    ' IndiceColonna on the column object says which
                                                    ' field the column shows, while the loop variable is
                                                    ' only its display position. Example: display
                                                    ' position 3 may hold the DATA_CHIUSURA column.
                                                    Select Case TabellaChiamateAperte_internal.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                                                        ' Organization, type, year and number are already
                                                        ' read in the fixed prefix, and the DEPRECATO
                                                        ' columns have no field to fill. These cases
                                                        ' therefore consume no result column, and the SELECT
                                                        ' must not add a column for them. A column index
                                                        ' that matches no Case label below behaves the same
                                                        ' way: nothing is read and the index does not move.
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE
                                                            ' passa alla successiva
                                                        Case IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA
                                                            ' passa alla successiva
                                                        Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO
                                                            ' passa alla successiva
                                                        Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA
                                                            ' passa alla successiva
                                                        Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE
                                                            ' passa alla successiva
                                                        Case IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO
                                                            ' passa alla successiva
                                                        Case IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO
                                                            ' passa alla successiva
                                                        Case IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO
                                                            ' passa alla successiva
                                                        Case IndiceColonnaTabellaChiamate.DATA_APERTURA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
                                                            ' Opening date and login form one group of two
                                                            ' result columns, date first. A date read that
                                                            ' fails, NULL included, becomes DATA_DUMMY. A login
                                                            ' read that fails becomes "---\---" when a real date
                                                            ' was read, and an empty string when the date is
                                                            ' DATA_DUMMY too, so the placeholder only ever
                                                            ' appears beside a real date. The date must be read
                                                            ' before the login because the login fallback tests
                                                            ' it.
                                                            If SwLetturaDateApertura Then
                                                                ' Cleared before reading, so that if the paired
                                                                ' login column comes later in the display order it
                                                                ' takes the branch that reads nothing.
                                                                SwLetturaDateApertura = False
                                                                ' Example: starting from 7, the date is read at 8
                                                                ' and the login at 9, which leaves the index at 9.
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    ' A NULL datetime makes GetDateTime throw. The Catch
                                                                    ' turns that into DATA_DUMMY rather than stopping
                                                                    ' the read.
                                                                    OggettoChiamataAggiornato.DataApertura = .GetDateTime(IndiceColonnaLetta)
                                                                Catch ex As Exception
                                                                    OggettoChiamataAggiornato.DataApertura = DATA_DUMMY
                                                                End Try
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    ' Trim is applied to the string that is returned. A
                                                                    ' NULL makes GetString throw before Trim runs, so
                                                                    ' the Catch below handles it.
                                                                    OggettoChiamataAggiornato.LoginOperatoreApertura = .GetString(IndiceColonnaLetta).Trim
                                                                Catch ex As Exception
                                                                    ' A stored date equal to DATA_DUMMY is treated the
                                                                    ' same as one that could not be read.
                                                                    If OggettoChiamataAggiornato.DataApertura <> DATA_DUMMY Then
                                                                        OggettoChiamataAggiornato.LoginOperatoreApertura = "---\---"
                                                                    Else
                                                                        OggettoChiamataAggiornato.LoginOperatoreApertura = ""
                                                                    End If
                                                                End Try
                                                            End If
                                                        ' No Try here. GetDateTime throws on NULL and
                                                        ' nothing in this routine catches it, so this column
                                                        ' must be non-NULL in all three statements.
                                                        Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
                                                            ' A single required date, which advances the index
                                                            ' by exactly one.
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.DataProssimaScadenza = .GetDateTime(IndiceColonnaLetta)
                                                        ' GetByte: the state must be a non-NULL tinyint.
                                                        Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.StatoChiamata = .GetByte(IndiceColonnaLetta)
                                                        ' Three GUID result columns in the order
                                                        ' SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2,
                                                        ' SIDGruppoSupporto, which differs from the order of
                                                        ' the Case labels. None is wrapped in Try, so all
                                                        ' three must be non-NULL uniqueidentifier values in
                                                        ' every query.
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2
                                                            ' One flag covers three grid columns. Example: with
                                                            ' only DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2 visible,
                                                            ' all three GUIDs are still read and the index
                                                            ' advances by 3.
                                                            If SwLetturaGruppiSupporto Then
                                                                SwLetturaGruppiSupporto = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDTipoGruppoSupporto1 = .GetGuid(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDTipoGruppoSupporto2 = .GetGuid(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDGruppoSupporto = .GetGuid(IndiceColonnaLetta)
                                                            End If
                                                        ' Four result columns in this order:
                                                        ' DataPrimaAssegnazione, DataAssegnazioneCorrente,
                                                        ' LoginOperatoreAssegnazione,
                                                        ' LoginOperatoreAssegnato. This is not the order of
                                                        ' the Case labels. Both login fallbacks test
                                                        ' DataAssegnazioneCorrente, not
                                                        ' DataPrimaAssegnazione. A ticket with a first date
                                                        ' but no current date therefore gets empty logins
                                                        ' rather than "---\---".
                                                        Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO, IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE
                                                            ' Example: starting from 10, the two dates are read
                                                            ' at 11 and 12 and the two logins at 13 and 14.
                                                            If SwLetturaDateAssegnazione Then
                                                                SwLetturaDateAssegnazione = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    ' The first assignment date falls back on its own.
                                                                    ' Its value plays no part in either login fallback.
                                                                    OggettoChiamataAggiornato.DataPrimaAssegnazione = .GetDateTime(IndiceColonnaLetta)
                                                                Catch ex As Exception
                                                                    OggettoChiamataAggiornato.DataPrimaAssegnazione = DATA_DUMMY
                                                                End Try
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.DataAssegnazioneCorrente = .GetDateTime(IndiceColonnaLetta)
                                                                Catch ex As Exception
                                                                    OggettoChiamataAggiornato.DataAssegnazioneCorrente = DATA_DUMMY
                                                                End Try
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.LoginOperatoreAssegnazione = .GetString(IndiceColonnaLetta).Trim
                                                                Catch ex As Exception
                                                                    If OggettoChiamataAggiornato.DataAssegnazioneCorrente <> DATA_DUMMY Then
                                                                        OggettoChiamataAggiornato.LoginOperatoreAssegnazione = "---\---"
                                                                    Else
                                                                        OggettoChiamataAggiornato.LoginOperatoreAssegnazione = ""
                                                                    End If
                                                                End Try
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.LoginOperatoreAssegnato = .GetString(IndiceColonnaLetta).Trim
                                                                Catch ex As Exception
                                                                    If OggettoChiamataAggiornato.DataAssegnazioneCorrente <> DATA_DUMMY Then
                                                                        OggettoChiamataAggiornato.LoginOperatoreAssegnato = "---\---"
                                                                    Else
                                                                        OggettoChiamataAggiornato.LoginOperatoreAssegnato = ""
                                                                    End If
                                                                End Try
                                                            End If
                                                        ' Same two-column pattern as the opening group:
                                                        ' DataSospensione, then LoginOperatoreSospensione,
                                                        ' with the same placeholder rule.
                                                        Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
                                                            ' Advances the index by 2, on whichever of the two
                                                            ' suspension columns is shown first.
                                                            If SwLetturaDateSospensione Then
                                                                SwLetturaDateSospensione = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.DataSospensione = .GetDateTime(IndiceColonnaLetta)
                                                                Catch ex As Exception
                                                                    OggettoChiamataAggiornato.DataSospensione = DATA_DUMMY
                                                                End Try
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.LoginOperatoreSospensione = .GetString(IndiceColonnaLetta).Trim
                                                                Catch ex As Exception
                                                                    If OggettoChiamataAggiornato.DataSospensione <> DATA_DUMMY Then
                                                                        OggettoChiamataAggiornato.LoginOperatoreSospensione = "---\---"
                                                                    Else
                                                                        OggettoChiamataAggiornato.LoginOperatoreSospensione = ""
                                                                    End If
                                                                End Try
                                                            End If
                                                        ' A single GUID. NULL or an unreadable value becomes
                                                        ' GUID_NULLO instead of stopping the read.
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
                                                            ' The index is advanced before the Try, so a GUID
                                                            ' that cannot be read still consumes its column and
                                                            ' every later read stays aligned. The same holds for
                                                            ' each Try-wrapped read in both loops.
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.SIDSospensione = .GetGuid(IndiceColonnaLetta)
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.SIDSospensione = GUID_NULLO
                                                            End Try
                                                        ' DataChiusura, then LoginOperatoreChiusura, with
                                                        ' the same placeholder rule as the opening group.
                                                        Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
                                                            ' Advances the index by 2: the closing date first,
                                                            ' then the login, whose placeholder depends on that
                                                            ' date.
                                                            If SwLetturaDateChiusura Then
                                                                SwLetturaDateChiusura = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.DataChiusura = .GetDateTime(IndiceColonnaLetta)
                                                                Catch ex As Exception
                                                                    OggettoChiamataAggiornato.DataChiusura = DATA_DUMMY
                                                                End Try
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.LoginOperatoreChiusura = .GetString(IndiceColonnaLetta).Trim
                                                                Catch ex As Exception
                                                                    If OggettoChiamataAggiornato.DataChiusura <> DATA_DUMMY Then
                                                                        OggettoChiamataAggiornato.LoginOperatoreChiusura = "---\---"
                                                                    Else
                                                                        OggettoChiamataAggiornato.LoginOperatoreChiusura = ""
                                                                    End If
                                                                End Try
                                                            End If
                                                        ' Four GUID result columns in the order
                                                        ' SIDFornitoreSupporto, SIDContratto, SIDPriorità,
                                                        ' SIDCopertura, not the order of the Case labels.
                                                        ' There is no Try, so all four must be non-NULL.
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA, IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA, IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO
                                                            ' Example: starting from 12, the four GUIDs are read
                                                            ' at ordinals 13 to 16, in the order supplier,
                                                            ' contract, priority, coverage.
                                                            If SwLetturaContratto Then
                                                                SwLetturaContratto = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDFornitoreSupporto = .GetGuid(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDContratto = .GetGuid(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDPriorità = .GetGuid(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDCopertura = .GetGuid(IndiceColonnaLetta)
                                                            End If
                                                        ' The flag GUIDs have no Try and must be non-NULL,
                                                        ' while the matching notes fall back to an empty
                                                        ' string. DESCRIZIONE_FLAGn and NOTE_FLAGn are
                                                        ' separate result columns, and each is consumed only
                                                        ' when its own grid column is shown.
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
                                                            ' DESCRIZIONE_FLAG1 and NOTE_FLAG1 are independent.
                                                            ' Showing only the note consumes one column for the
                                                            ' note and none for the GUID.
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.SIDFlag1 = .GetGuid(IndiceColonnaLetta)
                                                        Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                ' On NULL the note becomes an empty string, whereas
                                                                ' the flag GUID above has no such fallback.
                                                                OggettoChiamataAggiornato.NoteFlag1 = .GetString(IndiceColonnaLetta).Trim
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.NoteFlag1 = ""
                                                            End Try
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.SIDFlag2 = .GetGuid(IndiceColonnaLetta)
                                                        Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.NoteFlag2 = .GetString(IndiceColonnaLetta).Trim
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.NoteFlag2 = ""
                                                            End Try
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.SIDFlag3 = .GetGuid(IndiceColonnaLetta)
                                                        Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.NoteFlag3 = .GetString(IndiceColonnaLetta).Trim
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.NoteFlag3 = ""
                                                            End Try
                                                        ' Whole seconds as a non-NULL int, stored as read
                                                        ' with no unit conversion here.
                                                        Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.SecondiSospensioneTotali = .GetInt32(IndiceColonnaLetta)
                                                        ' Two result columns: TipoOggetto as tinyint first,
                                                        ' then SIDOggetto. Neither is in a Try, so neither
                                                        ' may be NULL.
                                                        Case IndiceColonnaTabellaChiamate.TIPO_OGGETTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO
                                                            ' Example: starting from 5, the tinyint TipoOggetto
                                                            ' is read at 6 and SIDOggetto at 7.
                                                            If SwLetturaFlagTipoOggettoEffettuata Then
                                                                SwLetturaFlagTipoOggettoEffettuata = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.TipoOggetto = .GetByte(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDOggetto = .GetGuid(IndiceColonnaLetta)
                                                            End If
                                                        ' A single GUID with no Try, so it must be non-NULL.
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.SIDPostazioneContatto = .GetGuid(IndiceColonnaLetta)
                                                        ' The alternate contact fields and the texts below
                                                        ' them are read with GetString and no Try. The
                                                        ' statements must return empty strings rather than
                                                        ' NULL for them.
                                                        Case IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.NomeContattoAlternativo = .GetString(IndiceColonnaLetta).Trim
                                                        Case IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.TelefonoContattoAlternativo = .GetString(IndiceColonnaLetta).Trim
                                                        Case IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.EMailContattoAlternativo = .GetString(IndiceColonnaLetta).Trim
                                                        Case IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.IndirizzoContattoAlternativo = .GetString(IndiceColonnaLetta).Trim
                                                        Case IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.NoteContattoAlternativo = .GetString(IndiceColonnaLetta).Trim
                                                        ' SidTipoProblema1 to 3 come as three GUIDs in that
                                                        ' order, none of them NULL.
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3
                                                            ' Advances the index by 3 on the first visible
                                                            ' problem type column.
                                                            If SwLetturaTipiProblema Then
                                                                SwLetturaTipiProblema = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDTipoProblema1 = .GetGuid(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDTipoProblema2 = .GetGuid(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDTipoProblema3 = .GetGuid(IndiceColonnaLetta)
                                                            End If
                                                        ' No Try: TitoloProblema and NoteProblema must be
                                                        ' non-NULL strings.
                                                        Case IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.TitoloProblema = .GetString(IndiceColonnaLetta).Trim
                                                        Case IndiceColonnaTabellaChiamate.NOTE_PROBLEMA
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.NoteProblema = .GetString(IndiceColonnaLetta).Trim
                                                        ' DataAnnullamento, then LoginOperatoreAnnullamento,
                                                        ' with the same placeholder rule.
                                                        Case IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO
                                                            ' Advances the index by 2. DataAnnullamento decides
                                                            ' whether a missing login becomes the placeholder or
                                                            ' an empty string.
                                                            If SwLetturaDateAnnullamento Then
                                                                SwLetturaDateAnnullamento = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.DataAnnullamento = .GetDateTime(IndiceColonnaLetta)
                                                                Catch ex As Exception
                                                                    OggettoChiamataAggiornato.DataAnnullamento = DATA_DUMMY
                                                                End Try
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.LoginOperatoreAnnullamento = .GetString(IndiceColonnaLetta).Trim
                                                                Catch ex As Exception
                                                                    If OggettoChiamataAggiornato.DataAnnullamento <> DATA_DUMMY Then
                                                                        OggettoChiamataAggiornato.LoginOperatoreAnnullamento = "---\---"
                                                                    Else
                                                                        OggettoChiamataAggiornato.LoginOperatoreAnnullamento = ""
                                                                    End If
                                                                End Try
                                                            End If
                                                        ' A single column with no flag. It is not part of
                                                        ' the group read under DATA_LAVORAZIONE_CORRENTE,
                                                        ' which has its own flag.
                                                        Case IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE
                                                            ' There is no flag here, so this column is read
                                                            ' every time the loop meets this case.
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.DataPrimaLavorazione = .GetDateTime(IndiceColonnaLetta)
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.DataPrimaLavorazione = DATA_DUMMY
                                                            End Try
                                                        ' A one-column group. The flag only keeps this
                                                        ' column from being consumed twice in the same pass.
                                                        Case IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE
                                                            If SwLetturaDateLavorazione Then
                                                                SwLetturaDateLavorazione = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.DataLavorazioneCorrente = .GetDateTime(IndiceColonnaLetta)
                                                                Catch ex As Exception
                                                                    OggettoChiamataAggiornato.DataLavorazioneCorrente = DATA_DUMMY
                                                                End Try
                                                            End If
                                                        ' Total processing time in seconds as a non-NULL
                                                        ' int.
                                                        Case IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.SecondiLavorazioneTotali = .GetInt32(IndiceColonnaLetta)
                                                        ' SIDTipoSoluzione1 to 3 come as three GUIDs in that
                                                        ' order, none of them NULL.
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3
                                                            ' Advances the index by 3 on the first visible
                                                            ' solution type column.
                                                            If SwLetturaTipiSoluzione Then
                                                                SwLetturaTipiSoluzione = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDTipoSoluzione1 = .GetGuid(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDTipoSoluzione2 = .GetGuid(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDTipoSoluzione3 = .GetGuid(IndiceColonnaLetta)
                                                            End If
                                                        ' NoteSoluzione has no Try, so the statement must
                                                        ' return a non-NULL string for it.
                                                        Case IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.NoteSoluzione = .GetString(IndiceColonnaLetta).Trim
                                                        ' Two ordinals, DataValutazione then
                                                        ' LoginOperatoreValutazione, with the same
                                                        ' placeholder rule as the other date groups.
                                                        Case IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE
                                                            If SwLetturaDateValutazione Then
                                                                SwLetturaDateValutazione = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.DataValutazione = .GetDateTime(IndiceColonnaLetta)
                                                                Catch ex As Exception
                                                                    OggettoChiamataAggiornato.DataValutazione = DATA_DUMMY
                                                                End Try
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.LoginOperatoreValutazione = .GetString(IndiceColonnaLetta).Trim
                                                                Catch ex As Exception
                                                                    If OggettoChiamataAggiornato.DataValutazione <> DATA_DUMMY Then
                                                                        OggettoChiamataAggiornato.LoginOperatoreValutazione = "---\---"
                                                                    Else
                                                                        OggettoChiamataAggiornato.LoginOperatoreValutazione = ""
                                                                    End If
                                                                End Try
                                                            End If
                                                        ' A NULL or unreadable rating becomes 0, so
                                                        ' afterwards a stored 0 and a missing rating cannot
                                                        ' be told apart.
                                                        Case IndiceColonnaTabellaChiamate.VALUTAZIONE
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.Valutazione = .GetByte(IndiceColonnaLetta)
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.Valutazione = 0
                                                            End Try
                                                        ' There is no Try, so the external code must come
                                                        ' back as a non-NULL string.
                                                        Case IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.CodiceChiamataEsterna = .GetString(IndiceColonnaLetta).Trim
                                                        ' A NULL due date becomes DATA_DUMMY and still
                                                        ' consumes its column.
                                                        Case IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.DataScadenzaAttività = .GetDateTime(IndiceColonnaLetta)
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.DataScadenzaAttività = DATA_DUMMY
                                                            End Try
                                                        ' GetByte without Try: a non-NULL tinyint, so the
                                                        ' value is limited to 0 to 255.
                                                        Case IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.PercentualeCompletamento = .GetByte(IndiceColonnaLetta)
                                                        ' DataModifica, then LoginOperatoreModifica, with
                                                        ' the same placeholder rule.
                                                        Case IndiceColonnaTabellaChiamate.DATA_MODIFICA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA
                                                            ' Advances the index by 2: the modification date
                                                            ' first, then the login that depends on it.
                                                            If SwLetturaDateModifica Then
                                                                SwLetturaDateModifica = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.DataModifica = .GetDateTime(IndiceColonnaLetta)
                                                                Catch ex As Exception
                                                                    OggettoChiamataAggiornato.DataModifica = DATA_DUMMY
                                                                End Try
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.LoginOperatoreModifica = .GetString(IndiceColonnaLetta).Trim
                                                                Catch ex As Exception
                                                                    If OggettoChiamataAggiornato.DataModifica <> DATA_DUMMY Then
                                                                        OggettoChiamataAggiornato.LoginOperatoreModifica = "---\---"
                                                                    Else
                                                                        OggettoChiamataAggiornato.LoginOperatoreModifica = ""
                                                                    End If
                                                                End Try
                                                            End If
                                                        ' The three limit dates are independent single
                                                        ' columns, each falling back to DATA_DUMMY when it
                                                        ' cannot be read.
                                                        Case IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.DataResponseLimite = .GetDateTime(IndiceColonnaLetta)
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.DataResponseLimite = DATA_DUMMY
                                                            End Try
                                                        Case IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.DataStartProcessingLimite = .GetDateTime(IndiceColonnaLetta)
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.DataStartProcessingLimite = DATA_DUMMY
                                                            End Try
                                                        ' This is the last case of the open list. Result
                                                        ' columns beyond the last one consumed are never
                                                        ' read, so extra trailing columns go unnoticed,
                                                        ' while a missing column makes a getter fail.
                                                        Case IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.DataFixLimite = .GetDateTime(IndiceColonnaLetta)
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.DataFixLimite = DATA_DUMMY
                                                            End Try
                                                    End Select
                                                End If
                                            End If
                                        Next IndiceColonna
                                    ' The closed list repeats the open-list reading case by case,
                                    ' but walks TabellaChiamateChiuse, whose order and visibility
                                    ' are separate from the open table. A change to a case, to the
                                    ' column order inside a group or to a NULL fallback must be
                                    ' made in both loops. It must also be made in both
                                    ' CaricaStringheSQL routines, or the reader index drifts for
                                    ' every column after the change.
                                    Case TipoElencoChiamate.CHIAMATE_CHIUSE
                                        ' The expected result layout here comes from
                                        ' CaricaStringheSQLTabellaChiamateChiuse and follows this
                                        ' table's own display order.
                                        For IndiceColonna = TabellaChiamateChiuse_internal.PRIMA_COLONNA To TabellaChiamateChiuse_internal.ULTIMA_COLONNA
                                            ' Visibility here is read from
                                            ' TabellaChiamateChiuse_internal. Hiding a column in
                                            ' the open list does not change what is read for
                                            ' closed tickets.
                                            If TabellaChiamateChiuse_internal.ColonnaPerOrdine(IndiceColonna) IsNot Nothing Then
                                                If TabellaChiamateChiuse_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna Then
                                                    ' Example: if the closed table shows DATA_CHIUSURA
                                                    ' first and STATO_CHIAMATA second, the closing date
                                                    ' is read at 5, its login at 6 and the state at 7.
                                                    Select Case TabellaChiamateChiuse_internal.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                                                        ' As for open tickets, these identity and DEPRECATO
                                                        ' columns consume no result column.
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE
                                                            ' passa alla successiva
                                                        Case IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA
                                                            ' passa alla successiva
                                                        Case IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO
                                                            ' passa alla successiva
                                                        Case IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA
                                                            ' passa alla successiva
                                                        Case IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE
                                                            ' passa alla successiva
                                                        Case IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO
                                                            ' passa alla successiva
                                                        Case IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO
                                                            ' passa alla successiva
                                                        Case IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO
                                                            ' passa alla successiva
                                                        Case IndiceColonnaTabellaChiamate.DATA_APERTURA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
                                                            ' Date before login, because the login fallback
                                                            ' tests the date just read.
                                                            If SwLetturaDateApertura Then
                                                                ' Example: starting from 5, the opening date is read
                                                                ' at 6 and its login at 7.
                                                                SwLetturaDateApertura = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.DataApertura = .GetDateTime(IndiceColonnaLetta)
                                                                Catch ex As Exception
                                                                    OggettoChiamataAggiornato.DataApertura = DATA_DUMMY
                                                                End Try
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.LoginOperatoreApertura = .GetString(IndiceColonnaLetta).Trim
                                                                Catch ex As Exception
                                                                    If OggettoChiamataAggiornato.DataApertura <> DATA_DUMMY Then
                                                                        OggettoChiamataAggiornato.LoginOperatoreApertura = "---\---"
                                                                    Else
                                                                        OggettoChiamataAggiornato.LoginOperatoreApertura = ""
                                                                    End If
                                                                End Try
                                                            End If
                                                        ' No Try: the closed-ticket statements must also
                                                        ' return a non-NULL value here.
                                                        Case IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.DataProssimaScadenza = .GetDateTime(IndiceColonnaLetta)
                                                        ' GetByte with no Try: the closed-list statements
                                                        ' must also return a non-NULL tinyint here.
                                                        Case IndiceColonnaTabellaChiamate.STATO_CHIAMATA
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.StatoChiamata = .GetByte(IndiceColonnaLetta)
                                                        ' Same order as for open tickets:
                                                        ' SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2,
                                                        ' then SIDGruppoSupporto.
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2
                                                            ' Consumes three ordinals, even when only one of the
                                                            ' three group columns is shown.
                                                            If SwLetturaGruppiSupporto Then
                                                                SwLetturaGruppiSupporto = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDTipoGruppoSupporto1 = .GetGuid(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDTipoGruppoSupporto2 = .GetGuid(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDGruppoSupporto = .GetGuid(IndiceColonnaLetta)
                                                            End If
                                                        ' Here too, both login fallbacks depend only on
                                                        ' DataAssegnazioneCorrente.
                                                        Case IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO, IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE
                                                            ' Consumes four ordinals, both dates and then both
                                                            ' logins, on the first visible column of the group.
                                                            If SwLetturaDateAssegnazione Then
                                                                SwLetturaDateAssegnazione = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.DataPrimaAssegnazione = .GetDateTime(IndiceColonnaLetta)
                                                                Catch ex As Exception
                                                                    OggettoChiamataAggiornato.DataPrimaAssegnazione = DATA_DUMMY
                                                                End Try
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.DataAssegnazioneCorrente = .GetDateTime(IndiceColonnaLetta)
                                                                Catch ex As Exception
                                                                    OggettoChiamataAggiornato.DataAssegnazioneCorrente = DATA_DUMMY
                                                                End Try
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.LoginOperatoreAssegnazione = .GetString(IndiceColonnaLetta).Trim
                                                                Catch ex As Exception
                                                                    If OggettoChiamataAggiornato.DataAssegnazioneCorrente <> DATA_DUMMY Then
                                                                        OggettoChiamataAggiornato.LoginOperatoreAssegnazione = "---\---"
                                                                    Else
                                                                        OggettoChiamataAggiornato.LoginOperatoreAssegnazione = ""
                                                                    End If
                                                                End Try
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.LoginOperatoreAssegnato = .GetString(IndiceColonnaLetta).Trim
                                                                Catch ex As Exception
                                                                    If OggettoChiamataAggiornato.DataAssegnazioneCorrente <> DATA_DUMMY Then
                                                                        OggettoChiamataAggiornato.LoginOperatoreAssegnato = "---\---"
                                                                    Else
                                                                        OggettoChiamataAggiornato.LoginOperatoreAssegnato = ""
                                                                    End If
                                                                End Try
                                                            End If
                                                        ' Two ordinals, suspension date then login. The
                                                        ' login placeholder depends on DataSospensione.
                                                        Case IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
                                                            If SwLetturaDateSospensione Then
                                                                SwLetturaDateSospensione = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.DataSospensione = .GetDateTime(IndiceColonnaLetta)
                                                                Catch ex As Exception
                                                                    OggettoChiamataAggiornato.DataSospensione = DATA_DUMMY
                                                                End Try
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.LoginOperatoreSospensione = .GetString(IndiceColonnaLetta).Trim
                                                                Catch ex As Exception
                                                                    If OggettoChiamataAggiornato.DataSospensione <> DATA_DUMMY Then
                                                                        OggettoChiamataAggiornato.LoginOperatoreSospensione = "---\---"
                                                                    Else
                                                                        OggettoChiamataAggiornato.LoginOperatoreSospensione = ""
                                                                    End If
                                                                End Try
                                                            End If
                                                        ' Independent of the suspension date group. It can
                                                        ' be shown without that group and still consumes
                                                        ' exactly one column.
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.SIDSospensione = .GetGuid(IndiceColonnaLetta)
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.SIDSospensione = GUID_NULLO
                                                            End Try
                                                        ' Two ordinals. For a closed ticket, a DataChiusura
                                                        ' that cannot be read also turns a login that cannot
                                                        ' be read into an empty string.
                                                        Case IndiceColonnaTabellaChiamate.DATA_CHIUSURA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
                                                            If SwLetturaDateChiusura Then
                                                                SwLetturaDateChiusura = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.DataChiusura = .GetDateTime(IndiceColonnaLetta)
                                                                Catch ex As Exception
                                                                    OggettoChiamataAggiornato.DataChiusura = DATA_DUMMY
                                                                End Try
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.LoginOperatoreChiusura = .GetString(IndiceColonnaLetta).Trim
                                                                Catch ex As Exception
                                                                    If OggettoChiamataAggiornato.DataChiusura <> DATA_DUMMY Then
                                                                        OggettoChiamataAggiornato.LoginOperatoreChiusura = "---\---"
                                                                    Else
                                                                        OggettoChiamataAggiornato.LoginOperatoreChiusura = ""
                                                                    End If
                                                                End Try
                                                            End If
                                                        ' Same order as for open tickets:
                                                        ' SIDFornitoreSupporto, SIDContratto, SIDPriorità,
                                                        ' SIDCopertura.
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA, IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA, IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO
                                                            ' Four ordinals are consumed on the first visible
                                                            ' column of the contract group.
                                                            If SwLetturaContratto Then
                                                                SwLetturaContratto = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDFornitoreSupporto = .GetGuid(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDContratto = .GetGuid(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDPriorità = .GetGuid(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDCopertura = .GetGuid(IndiceColonnaLetta)
                                                            End If
                                                        ' The flag GUIDs have no Try in this loop either, so
                                                        ' they must be non-NULL.
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.SIDFlag1 = .GetGuid(IndiceColonnaLetta)
                                                        ' The note falls back to an empty string when it
                                                        ' cannot be read.
                                                        Case IndiceColonnaTabellaChiamate.NOTE_FLAG1
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.NoteFlag1 = .GetString(IndiceColonnaLetta).Trim
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.NoteFlag1 = ""
                                                            End Try
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.SIDFlag2 = .GetGuid(IndiceColonnaLetta)
                                                        Case IndiceColonnaTabellaChiamate.NOTE_FLAG2
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.NoteFlag2 = .GetString(IndiceColonnaLetta).Trim
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.NoteFlag2 = ""
                                                            End Try
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.SIDFlag3 = .GetGuid(IndiceColonnaLetta)
                                                        Case IndiceColonnaTabellaChiamate.NOTE_FLAG3
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.NoteFlag3 = .GetString(IndiceColonnaLetta).Trim
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.NoteFlag3 = ""
                                                            End Try
                                                        ' Requires a non-NULL int. It is stored as read,
                                                        ' with no conversion.
                                                        Case IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.SecondiSospensioneTotali = .GetInt32(IndiceColonnaLetta)
                                                        ' Two ordinals: TipoOggetto as a byte, then
                                                        ' SIDOggetto.
                                                        Case IndiceColonnaTabellaChiamate.TIPO_OGGETTO, IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO
                                                            If SwLetturaFlagTipoOggettoEffettuata Then
                                                                SwLetturaFlagTipoOggettoEffettuata = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.TipoOggetto = .GetByte(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDOggetto = .GetGuid(IndiceColonnaLetta)
                                                            End If
                                                        ' A single GUID with no Try.
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.SIDPostazioneContatto = .GetGuid(IndiceColonnaLetta)
                                                        ' The contact strings from here on have no Try. A
                                                        ' NULL throws, and the routine is left through the
                                                        ' Finally block with the row unchanged.
                                                        Case IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.NomeContattoAlternativo = .GetString(IndiceColonnaLetta).Trim
                                                        Case IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.TelefonoContattoAlternativo = .GetString(IndiceColonnaLetta).Trim
                                                        Case IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.EMailContattoAlternativo = .GetString(IndiceColonnaLetta).Trim
                                                        Case IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.IndirizzoContattoAlternativo = .GetString(IndiceColonnaLetta).Trim
                                                        Case IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.NoteContattoAlternativo = .GetString(IndiceColonnaLetta).Trim
                                                        ' Advances the index by 3.
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3
                                                            If SwLetturaTipiProblema Then
                                                                SwLetturaTipiProblema = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDTipoProblema1 = .GetGuid(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDTipoProblema2 = .GetGuid(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDTipoProblema3 = .GetGuid(IndiceColonnaLetta)
                                                            End If
                                                        ' No Try, so the title must be a non-NULL string.
                                                        Case IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.TitoloProblema = .GetString(IndiceColonnaLetta).Trim
                                                        Case IndiceColonnaTabellaChiamate.NOTE_PROBLEMA
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.NoteProblema = .GetString(IndiceColonnaLetta).Trim
                                                        ' Two ordinals. The cancellation date drives the
                                                        ' login placeholder.
                                                        Case IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO
                                                            If SwLetturaDateAnnullamento Then
                                                                SwLetturaDateAnnullamento = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.DataAnnullamento = .GetDateTime(IndiceColonnaLetta)
                                                                Catch ex As Exception
                                                                    OggettoChiamataAggiornato.DataAnnullamento = DATA_DUMMY
                                                                End Try
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.LoginOperatoreAnnullamento = .GetString(IndiceColonnaLetta).Trim
                                                                Catch ex As Exception
                                                                    If OggettoChiamataAggiornato.DataAnnullamento <> DATA_DUMMY Then
                                                                        OggettoChiamataAggiornato.LoginOperatoreAnnullamento = "---\---"
                                                                    Else
                                                                        OggettoChiamataAggiornato.LoginOperatoreAnnullamento = ""
                                                                    End If
                                                                End Try
                                                            End If
                                                        ' No flag. A NULL gives DATA_DUMMY.
                                                        Case IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.DataPrimaLavorazione = .GetDateTime(IndiceColonnaLetta)
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.DataPrimaLavorazione = DATA_DUMMY
                                                            End Try
                                                        ' Only the current processing date.
                                                        ' DATA_PRIMA_LAVORAZIONE is a separate case with no
                                                        ' flag.
                                                        Case IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE
                                                            If SwLetturaDateLavorazione Then
                                                                SwLetturaDateLavorazione = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.DataLavorazioneCorrente = .GetDateTime(IndiceColonnaLetta)
                                                                Catch ex As Exception
                                                                    OggettoChiamataAggiornato.DataLavorazioneCorrente = DATA_DUMMY
                                                                End Try
                                                            End If
                                                        ' Requires a non-NULL int.
                                                        Case IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.SecondiLavorazioneTotali = .GetInt32(IndiceColonnaLetta)
                                                        ' Advances the index by 3.
                                                        Case IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2, IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3
                                                            If SwLetturaTipiSoluzione Then
                                                                SwLetturaTipiSoluzione = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDTipoSoluzione1 = .GetGuid(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDTipoSoluzione2 = .GetGuid(IndiceColonnaLetta)
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                OggettoChiamataAggiornato.SIDTipoSoluzione3 = .GetGuid(IndiceColonnaLetta)
                                                            End If
                                                        ' No Try, so the note must be a non-NULL string.
                                                        Case IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.NoteSoluzione = .GetString(IndiceColonnaLetta).Trim
                                                        ' Two ordinals. DataValutazione drives the login
                                                        ' placeholder.
                                                        Case IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE
                                                            If SwLetturaDateValutazione Then
                                                                SwLetturaDateValutazione = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.DataValutazione = .GetDateTime(IndiceColonnaLetta)
                                                                Catch ex As Exception
                                                                    OggettoChiamataAggiornato.DataValutazione = DATA_DUMMY
                                                                End Try
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.LoginOperatoreValutazione = .GetString(IndiceColonnaLetta).Trim
                                                                Catch ex As Exception
                                                                    If OggettoChiamataAggiornato.DataValutazione <> DATA_DUMMY Then
                                                                        OggettoChiamataAggiornato.LoginOperatoreValutazione = "---\---"
                                                                    Else
                                                                        OggettoChiamataAggiornato.LoginOperatoreValutazione = ""
                                                                    End If
                                                                End Try
                                                            End If
                                                        ' A missing rating becomes 0 here as well.
                                                        Case IndiceColonnaTabellaChiamate.VALUTAZIONE
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.Valutazione = .GetByte(IndiceColonnaLetta)
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.Valutazione = 0
                                                            End Try
                                                        ' No Try, so the external code must be a non-NULL
                                                        ' string.
                                                        Case IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.CodiceChiamataEsterna = .GetString(IndiceColonnaLetta).Trim
                                                        ' A NULL due date becomes DATA_DUMMY.
                                                        Case IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.DataScadenzaAttività = .GetDateTime(IndiceColonnaLetta)
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.DataScadenzaAttività = DATA_DUMMY
                                                            End Try
                                                        ' GetByte with no Try.
                                                        Case IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            OggettoChiamataAggiornato.PercentualeCompletamento = .GetByte(IndiceColonnaLetta)
                                                        ' Two ordinals. DataModifica drives the login
                                                        ' placeholder.
                                                        Case IndiceColonnaTabellaChiamate.DATA_MODIFICA, IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA
                                                            If SwLetturaDateModifica Then
                                                                SwLetturaDateModifica = False
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.DataModifica = .GetDateTime(IndiceColonnaLetta)
                                                                Catch ex As Exception
                                                                    OggettoChiamataAggiornato.DataModifica = DATA_DUMMY
                                                                End Try
                                                                IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                                Try
                                                                    OggettoChiamataAggiornato.LoginOperatoreModifica = .GetString(IndiceColonnaLetta).Trim
                                                                Catch ex As Exception
                                                                    If OggettoChiamataAggiornato.DataModifica <> DATA_DUMMY Then
                                                                        OggettoChiamataAggiornato.LoginOperatoreModifica = "---\---"
                                                                    Else
                                                                        OggettoChiamataAggiornato.LoginOperatoreModifica = ""
                                                                    End If
                                                                End Try
                                                            End If
                                                        ' Each limit date takes one ordinal, even when it
                                                        ' falls back to DATA_DUMMY.
                                                        Case IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.DataResponseLimite = .GetDateTime(IndiceColonnaLetta)
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.DataResponseLimite = DATA_DUMMY
                                                            End Try
                                                        Case IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.DataStartProcessingLimite = .GetDateTime(IndiceColonnaLetta)
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.DataStartProcessingLimite = DATA_DUMMY
                                                            End Try
                                                        ' After either loop, IndiceColonnaLetta equals 4
                                                        ' plus the number of optional result columns
                                                        ' consumed. Example: with three two-column groups
                                                        ' shown and nothing else, it ends at 10.
                                                        Case IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE
                                                            IndiceColonnaLetta = IndiceColonnaLetta + 1
                                                            Try
                                                                OggettoChiamataAggiornato.DataFixLimite = .GetDateTime(IndiceColonnaLetta)
                                                            Catch ex As Exception
                                                                OggettoChiamataAggiornato.DataFixLimite = DATA_DUMMY
                                                            End Try
                                                    End Select
                                                End If
                                            End If
                                        Next IndiceColonna
                                End Select
                                ' The row is rewritten only after a row was read. The third
                                ' argument is True for the open list and False for the closed one,
                                ' and this choice must stay in step with the Select Case that
                                ' chose the query strings.
                                Select Case TipoElencoCorrente_internal
                                    Case TipoElencoChiamate.CHIAMATE_APERTE
                                        ' Modifica riga
                                        AggiungiOModificaRigaTabellaChiamata(NumeroRiga, OggettoChiamataAggiornato, True)
                                    Case TipoElencoChiamate.CHIAMATE_CHIUSE
                                        ' Modifica riga
                                        AggiungiOModificaRigaTabellaChiamata(NumeroRiga, OggettoChiamataAggiornato, False)
                                End Select
                            End If
                            ' The reader is closed whether or not a row was found, and before the
                            ' connection is closed below.
                            .Close()
                            ' Setting this to Nothing stops the Finally block from closing the
                            ' reader a second time.
                            ReaderRiga = Nothing
                        End With
                    Else
                        ' Reached only when all three statements failed. It shows the message of
                        ' the last one.
                        MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    Finally
                        ' Covers an exception thrown between ExecuteReader and the normal Close,
                        ' such as a typed getter meeting NULL. ReaderRiga is Nothing here after
                        ' the normal Close, or when no level produced a reader.
                        If ReaderRiga IsNot Nothing Then ReaderRiga.Close()
                        ' Runs on every path after a successful Open, including when an exception
                        ' is leaving the routine.
                        Connessione.Close()
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the four key parameters used by every WHERE string. AddWithValue takes the SQL type
    ''' from the value: Guid as uniqueidentifier, Short as smallint, Integer as int. It is called
    ''' once per command, including each fallback command.
    ''' </summary>
    Private Sub AggiungiParametriChiamata(ComandoSQL As SqlClient.SqlCommand, OggettoChiamata As OggettoChiamata350)
        ' The parameter names must match the @ names used in all three WHERE strings for both
        ' lists.
        ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", OggettoChiamata.SIDOrganizzazione)
        ComandoSQL.Parameters.AddWithValue("@SIDTipoChiamata", OggettoChiamata.SIDTipoChiamata)
        ' The value comes from the Tag key copied into the object, not from the year the caller
        ' passed.
        ComandoSQL.Parameters.AddWithValue("@AnnoRiferimento", OggettoChiamata.AnnoRiferimento)
        ComandoSQL.Parameters.AddWithValue("@NumeroChiamata", OggettoChiamata.NumeroChiamata)
    End Sub
#End Region

End Class

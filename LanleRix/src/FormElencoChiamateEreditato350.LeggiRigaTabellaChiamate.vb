' Reloads one ticket from the database and rewrites one row of the calls grid with it, for either
' the open-ticket list or the closed-ticket list. LeggiRigaTabellaChiamate takes the ticket key
' from the row's Tag and builds three SELECT statements from pieces that
' CaricaStringheSQLTabellaChiamateAperte or CaricaStringheSQLTabellaChiamateChiuse leave in form
' fields. It runs them on one connection and moves to the next statement only when the previous
' ExecuteReader throws. The first returned record is mapped into an OggettoChiamata350 by walking
' the shown columns in display order. A running ordinal and a set of per-group flags keep those
' reads in step with the SELECT list. The filled object then goes to
' AggiungiOModificaRigaTabellaChiamata together with the row index.
Imports LanleRix.ModuloGrafica
Imports LanleRix.ModuloGestioneErrori
Imports LanleRix.Forms
Imports LanleRix.Secondario
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports LanleRix.MetodiRemoti
Imports LanleRix.Struttura
Imports LanleRix.StruttureRemoteComuni
Imports LanleRix.LinguaPaeseRegione
Imports LanleRix.ModuliStampa
Imports LanleRix.ModuliStampa.Oggetti
Imports System.Windows.Forms.DataVisualization.Charting
Imports LanleRix.Graph
Imports LanleRix.Grafico
Imports LanleRix.ModuloControlloHW
Imports LanleRix.StruttureModuloHW
Imports Microsoft.VisualBasic.FileIO
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliComuni.Chiamate
Imports LanleRix.Registro
Imports lanlerixForms = LanleRix.Forms

Partial Public Class FormElencoChiamateEreditato350
    Inherits LanleRix.FormElencoChiamateEreditatoGenerico

    ''' <summary>
    ''' Reloads the ticket shown at grid row NumeroRiga and rewrites that row from the database. It
    ''' acts only when the row index is in range and one of two cases holds. Either the row's ticket
    ''' has the type, year and number passed in the last three arguments, or year and number are
    ''' both passed as zero. In every other case it returns without touching the grid.
    ''' </summary>
    Public Sub LeggiRigaTabellaChiamate(ByVal NumeroRiga As Integer, ByVal SIDTipoChiamataChiamataVisualizzata As Guid, _
                                        ByVal AnnoRiferimentoChiamataVisualizzata As Int16, ByVal NumeroChiamataVisualizzata As Integer)

        ' ChiamataExp is created new on every call, so no value from an earlier reload can carry
        ' over into it; the grid row receives only what this call copies from the Tag or reads
        ' from the record.
        Dim ChiamataExp As New OggettoChiamata350
        ' Declared without a value, so it stays Nothing until one of the three ExecuteReader calls
        ' returns. The Finally block at the end relies on that to tell whether there is a reader
        ' to close.
        Dim DataReaderChiamata As SqlClient.SqlDataReader
        ' The connection is created only after the range check and the ticket match have passed,
        ' so a row that is skipped never causes a round trip to the database.
        Dim ConnessioneChiamate As SqlClient.SqlConnection
        ' Comando is replaced, not reused, for each of up to three attempts. Only the command text
        ' changes between them; the connection is the same one each time.
        Dim Comando As SqlClient.SqlCommand
        ' Receives the key taken from the grid row's Tag. The method reads only its four key
        ' fields and does not change it.
        Dim PuntatoreOggetto As PuntatoreOggettoTicket
        ' SwErrore has two uses in turn. First it records whether Open failed; after a successful
        ' Open it is reused to record whether the latest ExecuteReader attempt threw.
        Dim SwErrore As Boolean = False
        ' Starts empty and is read only after an exception has filled it, in both message boxes,
        ' so the empty starting value is never what the user sees.
        Dim MessaggioErrore As String = ""
        ' Main statement, tried first. All three statements are built before the connection opens,
        ' so each one exists even when only the first is executed.
        Dim StringaSQLDaEseguire As String = ""
        ' First fallback statement, executed only when the main one throws.
        Dim StringaSQLDaEseguireFallBackPrimoLivello As String = ""
        ' Second fallback statement, executed only when both earlier statements throw.
        Dim StringaSQLDaEseguireFallBackSecondoLivello As String = ""
        ' The three WHERE strings stay empty when TipoElencoCorrente_internal matches neither list
        ' type, because only the two Case branches below fill them.
        Dim StringaWhereSQLSuperSelezioneChiamata As String = ""
        Dim StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackPrimoLivello As String = ""
        Dim StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackSecondoLivello As String = ""
        ' Starts at 0 because the organization description is read straight from ordinal 0. Every
        ' later read first adds one to Posizione and then reads at the new value.
        Dim Posizione As Integer = 0
        ' Guards the four-field assignment group: first assignment date, current assignment date,
        ' assigning login and assigned login.
        Dim SwEseguiReadPrimaAssegnazione As Boolean = True
        ' Guards a single field, the current processing date.
        Dim SwEseguiReadLavorazione As Boolean = True
        ' Despite its name, this flag guards the opening date and opening login pair.
        Dim SwEseguiReadAssegnazione As Boolean = True
        ' Guards the suspension date and suspension login pair.
        Dim SwEseguiReadSospensione As Boolean = True
        ' Guards the closing date and closing login pair.
        Dim SwEseguiReadChiusura As Boolean = True
        ' Guards the object type byte and the object SID.
        Dim SwEseguiReadOggetto As Boolean = True
        ' Guards the evaluation date and evaluation login pair.
        Dim SwEseguiReadValutazione As Boolean = True
        ' Guards the modification date and modification login pair.
        Dim SwEseguiReadModifica As Boolean = True
        ' Guards the four GUIDs for supplier, contract, priority and coverage.
        Dim SwEseguiReadFornitore As Boolean = True
        ' Guards the cancellation date and cancellation login pair.
        Dim SwEseguiReadAnnullamento As Boolean = True
        ' Guards the three support group GUIDs: type 1, type 2 and group.
        Dim SwEseguiReadServizio As Boolean = True
        ' Guards the three problem type SIDs.
        Dim SwEseguiReadProblema As Boolean = True
        ' These True values only give the flags a defined start. Each flag is set to True again
        ' right after Read, before any column is mapped, and that reset is what each reload uses.
        Dim SwEseguiReadSoluzione As Boolean = True

        ' Indice walks display positions from PRIMA_COLONNA to ULTIMA_COLONNA of the current
        ' list's column table, both ends included. If the first is greater than the last, no
        ' column is mapped and only ordinals 0 to 4 are read.
        Dim Indice As Integer
        ' An index below zero, or past the last row, is ignored and no message is shown.
        If NumeroRiga >= 0 And NumeroRiga < Me.GrigliaDatiVB.Rows.Count Then
            ' The Tag of the row is expected to hold a PuntatoreOggettoTicket. Its four key fields
            ' identify the ticket to reload.
            PuntatoreOggetto = CType(Me.GrigliaDatiVB.Rows(NumeroRiga).Tag, PuntatoreOggettoTicket)

            ' Only the key is copied here. The other fields of ChiamataExp are filled from the
            ' query result below. Fields of hidden columns are never set and keep what a new
            ' OggettoChiamata350 holds.
            ChiamataExp.SIDOrganizzazione = PuntatoreOggetto.SIDOrganizzazione
            ' These three key fields are what the match test below compares with the arguments;
            ' SIDOrganizzazione is copied but takes no part in that test.
            ChiamataExp.SIDTipoChiamata = PuntatoreOggetto.SIDTipoChiamata
            ' Example: a row holding year 2024 and number 15 matches a call that passes the same
            ' type, 2024 and 15. A call passing 2024 and 16 leaves the row alone. A call passing 0
            ' and 0 reloads it whatever type is passed.
            ChiamataExp.AnnoRiferimento = PuntatoreOggetto.AnnoRiferimento
            ' VB And and Or evaluate both operands here. All four comparisons are plain value
            ' tests with no side effects, so evaluating them all does not change the outcome. A
            ' call with year 0 and a non-zero number is not a wildcard and must match exactly.
            ChiamataExp.NumeroChiamata = PuntatoreOggetto.NumeroChiamata

            ' The organization is not compared. Passing zero for both year and number works as a
            ' wildcard: the row is reloaded whatever ticket it holds, and
            ' SIDTipoChiamataChiamataVisualizzata is then ignored as well.
            If (ChiamataExp.SIDTipoChiamata = SIDTipoChiamataChiamataVisualizzata And _
               ChiamataExp.AnnoRiferimento = AnnoRiferimentoChiamataVisualizzata And _
               ChiamataExp.NumeroChiamata = NumeroChiamataVisualizzata) Or _
               (AnnoRiferimentoChiamataVisualizzata = 0 And _
               NumeroChiamataVisualizzata = 0) Then

                ' Each list loads its own SELECT, FROM and JOIN pieces and builds three WHERE
                ' clauses, one for each source. Every clause is qualified with the table or view
                ' that its own query reads, so a clause cannot be moved to another source.
                Select Case TipoElencoCorrente_internal

                    ' If TipoElencoCorrente_internal is neither CHIAMATE_APERTE nor
                    ' CHIAMATE_CHIUSE, no CaricaStringheSQL method runs here. Neither the column
                    ' mapping nor the row rewrite below has a branch for that value, so the grid
                    ' row is not changed.
                    Case TipoElencoChiamate.CHIAMATE_APERTE
                        ' Must run before the concatenation below, which reads the
                        ' Me.StringaQuerySQL, Me.StringaFromSQL and Me.StringaJoinSQL pieces and
                        ' their fallback forms set by this call.
                        Call CaricaStringheSQLTabellaChiamateAperte()

                        ' The four key parts are written as literals: the GUIDs quoted through
                        ' ToString, year and number unquoted. For year 2024 and number 15 the
                        ' clause ends with "  and StoricoChiamate.AnnoRiferimento = 2024  and
                        ' StoricoChiamate.NumeroChiamata = 15".
                        StringaWhereSQLSuperSelezioneChiamata = " where StoricoChiamate.SIDOrganizzazione = '" & ChiamataExp.SIDOrganizzazione.ToString & "'"
                        ' Each added condition starts with two spaces, so the text never runs into
                        ' the value before it. Guid.ToString gives the 36-character hyphenated
                        ' form, which is written between single quotes.
                        StringaWhereSQLSuperSelezioneChiamata = StringaWhereSQLSuperSelezioneChiamata & "  and StoricoChiamate.SIDTipoChiamata = '" & ChiamataExp.SIDTipoChiamata.ToString & "'"
                        ' Year and number are written without quotes, so they are compared as
                        ' numeric literals. AnnoRiferimento is an Int16 and prints as plain
                        ' digits, for example 2024.
                        StringaWhereSQLSuperSelezioneChiamata = StringaWhereSQLSuperSelezioneChiamata & "  and StoricoChiamate.AnnoRiferimento = " & ChiamataExp.AnnoRiferimento.ToString
                        ' CStr on the Integer number gives the same decimal digits that ToString
                        ' would, so number 15 is written as 15.
                        StringaWhereSQLSuperSelezioneChiamata = StringaWhereSQLSuperSelezioneChiamata & "  and StoricoChiamate.NumeroChiamata = " & CStr(ChiamataExp.NumeroChiamata)
                        ' First fallback: the same key, filtered on the view of tickets assigned
                        ' to the user's groups.
                        StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackPrimoLivello = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & ChiamataExp.SIDOrganizzazione.ToString & "'"
                        ' All three clauses carry the same four key values, so each attempt looks
                        ' for the same ticket; only the source it reads from differs.
                        StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackPrimoLivello = StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackPrimoLivello & "  and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = '" & ChiamataExp.SIDTipoChiamata.ToString & "'"
                        StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackPrimoLivello = StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackPrimoLivello & "  and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = " & ChiamataExp.AnnoRiferimento.ToString
                        ' The first fallback clause ends with the number condition, just like the
                        ' main one. Its text is identical for both lists.
                        StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackPrimoLivello = StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackPrimoLivello & "  and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = " & CStr(ChiamataExp.NumeroChiamata)
                        ' Second fallback for the open list: the same key on the view of tickets
                        ' assigned to the user.
                        StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackSecondoLivello = " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & ChiamataExp.SIDOrganizzazione.ToString & "'"
                        ' The second fallback clause of the open list is built even when the main
                        ' query will succeed. Unused strings are simply discarded when the method
                        ' ends.
                        StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackSecondoLivello = StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackSecondoLivello & "  and VWListOfTicketsAssignedToMe.SIDTipoChiamata = '" & ChiamataExp.SIDTipoChiamata.ToString & "'"
                        StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackSecondoLivello = StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackSecondoLivello & "  and VWListOfTicketsAssignedToMe.AnnoRiferimento = " & ChiamataExp.AnnoRiferimento.ToString
                        ' For year 2024 and number 15 this clause ends with
                        ' "VWListOfTicketsAssignedToMe.AnnoRiferimento = 2024  and
                        ' VWListOfTicketsAssignedToMe.NumeroChiamata = 15".
                        StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackSecondoLivello = StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackSecondoLivello & "  and VWListOfTicketsAssignedToMe.NumeroChiamata = " & CStr(ChiamataExp.NumeroChiamata)

                    ' Both lists share the StoricoChiamate main clause and the
                    ' VWListOfTicketsAssignedToMyGroups first fallback. They differ in the second
                    ' fallback view and in which CaricaStringheSQL method fills the select, from
                    ' and join pieces.
                    Case TipoElencoChiamate.CHIAMATE_CHIUSE
                        ' Same steps as the open list, with the closed-list pieces loaded first.
                        Call CaricaStringheSQLTabellaChiamateChiuse()

                        ' The main WHERE text here is character for character the one the open
                        ' list builds. What makes the closed statement differ is the select, from
                        ' and join pieces loaded just above.
                        StringaWhereSQLSuperSelezioneChiamata = " where StoricoChiamate.SIDOrganizzazione = '" & ChiamataExp.SIDOrganizzazione.ToString & "'"
                        StringaWhereSQLSuperSelezioneChiamata = StringaWhereSQLSuperSelezioneChiamata & "  and StoricoChiamate.SIDTipoChiamata = '" & ChiamataExp.SIDTipoChiamata.ToString & "'"
                        StringaWhereSQLSuperSelezioneChiamata = StringaWhereSQLSuperSelezioneChiamata & "  and StoricoChiamate.AnnoRiferimento = " & ChiamataExp.AnnoRiferimento.ToString
                        ' After this line the main clause holds all four key parts: organization
                        ' and type quoted, year and number bare.
                        StringaWhereSQLSuperSelezioneChiamata = StringaWhereSQLSuperSelezioneChiamata & "  and StoricoChiamate.NumeroChiamata = " & CStr(ChiamataExp.NumeroChiamata)
                        ' The closed list uses the same first fallback view as the open list.
                        StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackPrimoLivello = " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & ChiamataExp.SIDOrganizzazione.ToString & "'"
                        ' Identical text to the first fallback clause of the open list.
                        StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackPrimoLivello = StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackPrimoLivello & "  and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = '" & ChiamataExp.SIDTipoChiamata.ToString & "'"
                        StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackPrimoLivello = StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackPrimoLivello & "  and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = " & ChiamataExp.AnnoRiferimento.ToString
                        StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackPrimoLivello = StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackPrimoLivello & "  and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = " & CStr(ChiamataExp.NumeroChiamata)
                        ' The second fallback of the closed list is VWElencoChiamateChiuse, not
                        ' the view of tickets assigned to the user.
                        StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackSecondoLivello = " where VWElencoChiamateChiuse.SIDOrganizzazione = '" & ChiamataExp.SIDOrganizzazione.ToString & "'"
                        ' Year and number are again appended unquoted. Year 2023 and number 7 give
                        ' "VWElencoChiamateChiuse.AnnoRiferimento = 2023  and
                        ' VWElencoChiamateChiuse.NumeroChiamata = 7".
                        StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackSecondoLivello = StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackSecondoLivello & "  and VWElencoChiamateChiuse.SIDTipoChiamata = '" & ChiamataExp.SIDTipoChiamata.ToString & "'"
                        StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackSecondoLivello = StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackSecondoLivello & "  and VWElencoChiamateChiuse.AnnoRiferimento = " & ChiamataExp.AnnoRiferimento.ToString
                        StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackSecondoLivello = StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackSecondoLivello & "  and VWElencoChiamateChiuse.NumeroChiamata = " & CStr(ChiamataExp.NumeroChiamata)

                End Select

                ' Each statement is select, from, join and where, in that order. Each WHERE string
                ' starts with a space, which keeps it apart from the join piece before it.
                StringaSQLDaEseguire = Me.StringaQuerySQL_internal & Me.StringaFromSQL_internal & Me.StringaJoinSQL_internal & StringaWhereSQLSuperSelezioneChiamata
                ' The mapping below does not know which attempt produced the reader. Each fallback
                ' SELECT must therefore list the same fields, in the same order and with the same
                ' types, as the main SELECT, or every ordinal after the first difference is
                ' misread.
                StringaSQLDaEseguireFallBackPrimoLivello = Me.StringaQuerySQLFallBackPrimoLivello_internal & Me.StringaFromSQLFallBackPrimoLivello_internal & Me.StringaJoinSQLFallBackPrimoLivello_internal & StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackPrimoLivello
                ' Same rule for the second fallback. One mapping serves all three statements, so
                ' its field list must match the main statement field for field.
                StringaSQLDaEseguireFallBackSecondoLivello = Me.StringaQuerySQLFallBackSecondoLivello_internal & Me.StringaFromSQLFallBackSecondoLivello_internal & Me.StringaJoinSQLFallBackSecondoLivello_internal & StringaWhereSQLSuperSelezioneChiamataPerQueryFallBackSecondoLivello

                ' One connection serves all three attempts. If Open fails, SwErrore stays True,
                ' the message is shown and the whole block below is skipped, so the row stays as
                ' it was.
                ConnessioneChiamate = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(Me.NomeServer, Me.NomeDataBase))
                ' Only Open is guarded by this Try. The SqlConnection constructor runs outside it,
                ' so a malformed connection string would make the constructor throw straight out
                ' of the method.
                Try
                    ' No retry is made on a failed Open. The message is shown at once and none of
                    ' the three statements runs.
                    ConnessioneChiamate.Open()
                Catch Ecc As Exception
                    SwErrore = True
                    MessaggioErrore = Ecc.Message
                    ' MsgBox is modal, so the method waits here until the user closes the box. The
                    ' caption comes from the Attenzione resource.
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                ' Only a successful Open reaches the queries and the mapping.
                If SwErrore = False Then
                    ' This Try has a Finally but no Catch. An exception not handled inside it,
                    ' such as a NULL in an unguarded field, still runs the Finally and then goes
                    ' on to the caller without any row update.
                    Try

                    ' The main query runs first. A fallback runs only when ExecuteReader throws.
                    ' If a query runs but returns no row, that result is final, no fallback is
                    ' tried, and the grid row keeps its old values.
                    Comando = New SqlClient.SqlCommand(StringaSQLDaEseguire, ConnessioneChiamate)
                    ' ExecuteReader is the only call guarded at this level. A syntax error, a
                    ' missing object or a permission failure in the statement all surface here as
                    ' exceptions.
                    Try
                        ' On success the reader is open and positioned before the first record.
                        ' HasRows and Read below work on it.
                        DataReaderChiamata = Comando.ExecuteReader()
                    Catch Ecc As Exception
                        ' The exception itself is dropped and only its message is kept. The next
                        ' level decides whether that message is ever shown.
                        SwErrore = True
                        MessaggioErrore = Ecc.Message
                    End Try
                    ' Worked case: the main statement throws and the first fallback succeeds.
                    ' SwErrore is reset, stays False after the fallback, and the mapping runs on
                    ' the fallback reader with no message shown.
                    If SwErrore = True Then
                        ' SwErrore is reset before each retry, so only the outcome of the last
                        ' attempt decides what happens below. MessaggioErrore always holds the
                        ' text of the most recent failure.
                        SwErrore = False
                        ' A failed ExecuteReader returns no reader, so the same connection can run
                        ' the next command.
                        Comando = New SqlClient.SqlCommand(StringaSQLDaEseguireFallBackPrimoLivello, ConnessioneChiamate)
                        Try
                            ' After a success here DataReaderChiamata refers to this reader. The
                            ' main attempt assigned nothing, because its ExecuteReader threw
                            ' before returning.
                            DataReaderChiamata = Comando.ExecuteReader()
                        Catch Ecc As Exception
                            SwErrore = True
                            MessaggioErrore = Ecc.Message
                        End Try
                        ' Reached only when both the main statement and the first fallback threw.
                        If SwErrore = True Then
                            SwErrore = False
                            ' This is the last level. A failure here leaves SwErrore True and
                            ' sends control to the message branch, with no record mapped.
                            Comando = New SqlClient.SqlCommand(StringaSQLDaEseguireFallBackSecondoLivello, ConnessioneChiamate)
                            Try
                                DataReaderChiamata = Comando.ExecuteReader()
                            Catch Ecc As Exception
                                SwErrore = True
                                ' If all three attempts throw, MessaggioErrore holds the text from
                                ' this third attempt.
                                MessaggioErrore = Ecc.Message
                            End Try
                        End If
                    End If
                    ' SwErrore is False here only when one of the three attempts returned a
                    ' reader. DataReaderChiamata then holds that reader.
                    If SwErrore = False Then
                        ' The With block lets the getters below be written as .GetString, .GetGuid
                        ' and so on, against the reader of whichever attempt succeeded.
                        With DataReaderChiamata
                            ' HasRows answers without consuming a record, so the Read that follows
                            ' still lands on the first record.
                            If .HasRows Then
                                ' Only the first row is used. The filter covers all four key parts
                                ' of the ticket.
                                .Read()

                                ' Each of these flags guards a group of fields that several grid
                                ' columns share. The first shown column of a group reads every
                                ' field of the group and clears the flag. Later columns of the
                                ' same group read nothing and use no ordinal. So the SELECT must
                                ' emit a group once, at the place of the first shown column of
                                ' that group. The flags are set here, after Read, so the row
                                ' starts with every group unread.
                                SwEseguiReadPrimaAssegnazione = True
                                ' Worked example: with DATA_CHIUSURA shown in one place and
                                ' LOGIN_OPERATORE_CHIUSURA shown later, the pair still takes just
                                ' two ordinals in total. The later column finds
                                ' SwEseguiReadChiusura False and reads nothing.
                                SwEseguiReadAssegnazione = True
                                SwEseguiReadSospensione = True
                                SwEseguiReadChiusura = True
                                SwEseguiReadAnnullamento = True
                                SwEseguiReadModifica = True
                                SwEseguiReadServizio = True
                                SwEseguiReadLavorazione = True
                                SwEseguiReadProblema = True
                                SwEseguiReadSoluzione = True
                                SwEseguiReadOggetto = True
                                SwEseguiReadValutazione = True
                                ' Once all thirteen flags are True, every group starts unread for
                                ' this record.
                                SwEseguiReadFornitore = True

                                ' Posizione is the ordinal of the field read last. Ordinals 0 to 4
                                ' always hold the organization description, organization SID, type
                                ' SID, year and number. From 5 on, each shown column takes its
                                ' fields in display order. The SELECT that
                                ' CaricaStringheSQLTabellaChiamateAperte or
                                ' CaricaStringheSQLTabellaChiamateChiuse builds must list exactly
                                ' these fields, in exactly this order. One missing or extra field
                                ' shifts every read after it. For example, with only
                                ' STATO_CHIAMATA, DATA_APERTURA and LOGIN_OPERATORE_APERTURA
                                ' shown, in that order, the status is at 5, the opening date at 6
                                ' and the opening login at 7. LOGIN_OPERATORE_APERTURA itself
                                ' reads nothing, because DATA_APERTURA has already read the pair.
                                Posizione = 0

                                ' No Try covers these five fields. None of them may be NULL, or
                                ' the exception leaves the method.
                                ChiamataExp.DescrizioneOrganizzazione = .GetString(Posizione).Trim

                                ' Ordinal 1 follows the description at 0. From here on Posizione
                                ' is always incremented before a read.
                                Posizione = Posizione + 1
                                ' The key is read back from the result, so ChiamataExp carries the
                                ' values of the row actually returned.
                                ChiamataExp.SIDOrganizzazione = .GetGuid(Posizione)

                                ' Ordinal 2, the type SID.
                                Posizione = Posizione + 1
                                ChiamataExp.SIDTipoChiamata = .GetGuid(Posizione)

                                ' Ordinal 3, the year.
                                Posizione = Posizione + 1
                                ' SqlDataReader typed getters do not convert between types. The
                                ' year must come back as smallint and the number as int.
                                ChiamataExp.AnnoRiferimento = .GetInt16(Posizione)

                                ' Ordinal 4, the number. Posizione is now 4, so the field of the
                                ' first shown column lands at 5.
                                Posizione = Posizione + 1
                                ChiamataExp.NumeroChiamata = .GetInt32(Posizione)

                                ' Chooses which column table to walk. The two branches read the
                                ' same fields in the same way and differ only in using
                                ' TabellaChiamateAperte_internal or
                                ' TabellaChiamateChiuse_internal.
                                Select Case TipoElencoCorrente_internal

                                    Case TipoElencoChiamate.CHIAMATE_APERTE

                                        ' Walks the columns in display order. Empty slots and
                                        ' hidden columns are skipped and use no ordinal. This is
                                        ' why the SELECT must hold only the shown columns, in this
                                        ' same order.
                                        For Indice = TabellaChiamateAperte_internal.PRIMA_COLONNA To TabellaChiamateAperte_internal.ULTIMA_COLONNA

                                            ' A Nothing entry is an unused display slot. It is
                                            ' tested first, so SwMostraColonna is never read on a
                                            ' missing column.
                                            If Not (TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice) Is Nothing) Then
                                                ' The flag test is per column, so a group is read as
                                                ' soon as any one of its columns is shown, even when
                                                ' the others are hidden.
                                                If TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).SwMostraColonna Then

                                                    ' IndiceColonna tells which column sits in this
                                                    ' display slot. A value that matches no Case falls
                                                    ' out of the Select and reads nothing, so it takes
                                                    ' no ordinal.
                                                    Select Case TabellaChiamateAperte_internal.ColonnaPerOrdine(Indice).IndiceColonna

                                                        ' These columns read nothing here. The key values
                                                        ' were already read at ordinals 0 to 4, and the
                                                        ' deprecated columns have no field. The SELECT must
                                                        ' add no field for any of them, since Posizione does
                                                        ' not move.
                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE

                                                        Case Is = IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA

                                                        Case Is = IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO

                                                        Case Is = IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA

                                                        ' These empty Cases list the fieldless columns
                                                        ' explicitly. An unmatched value would read nothing
                                                        ' too, so they cause no reads.
                                                        Case Is = IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE

                                                        Case Is = IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO

                                                        Case Is = IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO

                                                        Case Is = IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO

                                                        ' The opening date and the opening login form one
                                                        ' group of two fields, guarded by
                                                        ' SwEseguiReadAssegnazione. Whichever of the two
                                                        ' columns is shown first reads both fields.
                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_APERTURA, _
                                                                  Is = IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
                                                            ' If LOGIN_OPERATORE_APERTURA is shown before
                                                            ' DATA_APERTURA, the login column is the one that
                                                            ' reads both fields, date first. When the date
                                                            ' column comes up later it finds the flag False and
                                                            ' reads nothing.
                                                            If SwEseguiReadAssegnazione = True Then
                                                                SwEseguiReadAssegnazione = False
                                                                ' The date ordinal comes first in the pair,
                                                                ' whichever column of the pair triggered the read.
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ' A NULL date makes GetDateTime throw, and
                                                                    ' DATA_DUMMY then marks the date as absent.
                                                                    ChiamataExp.DataApertura = .GetDateTime(Posizione)
                                                                Catch Exc As Exception
                                                                    ' Any exception is caught here, not only a NULL. A
                                                                    ' field of another type, or an ordinal past the last
                                                                    ' field, also leaves DATA_DUMMY, so a SELECT short
                                                                    ' by one field shows an absent date rather than an
                                                                    ' error.
                                                                    ChiamataExp.DataApertura = DATA_DUMMY
                                                                End Try
                                                                ' Posizione moves on even when the date read failed,
                                                                ' so the login is always taken from the next
                                                                ' ordinal.
                                                                Posizione = Posizione + 1
                                                                ' The login is read after the date because its
                                                                ' fallback tests the date. If the login is missing
                                                                ' but the date is real, the login shows "---\---".
                                                                ' If both are missing, the login stays empty.
                                                                Try
                                                                    ' Trim drops leading and trailing blanks, so "  abc
                                                                    ' " is stored as "abc". Padding from fixed-width
                                                                    ' character fields does not reach the grid.
                                                                    ChiamataExp.LoginOperatoreApertura = .GetString(Posizione).Trim
                                                                Catch Exc As Exception
                                                                    ' DataApertura was set just above from this record,
                                                                    ' so the test sees this ticket's date and not the
                                                                    ' default of a new object.
                                                                    If ChiamataExp.DataApertura <> DATA_DUMMY Then
                                                                        ChiamataExp.LoginOperatoreApertura = "---\---"
                                                                    Else
                                                                        ChiamataExp.LoginOperatoreApertura = ""
                                                                    End If
                                                                End Try
                                                            End If

                                                        ' No Try: this field must never be NULL, or the
                                                        ' exception leaves the method.
                                                        Case Is = IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
                                                            ' As with the key fields, an exception here is not
                                                            ' caught inside the mapping. The Finally closes
                                                            ' reader and connection, and the grid row is left
                                                            ' unchanged.
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.DataProssimaScadenza = .GetDateTime(Posizione)

                                                        Case Is = IndiceColonnaTabellaChiamate.STATO_CHIAMATA
                                                            ' Example: with STATO_CHIAMATA as the first shown
                                                            ' column, Posizione goes from 4 to 5 and the status
                                                            ' byte is read at 5.
                                                            Posizione = Posizione + 1
                                                            ' Needs a tinyint field. The byte is cast to
                                                            ' StatusChiamata with no range check, so any stored
                                                            ' value is kept as it is.
                                                            ChiamataExp.StatoChiamata = CType(.GetByte(Posizione), StatusChiamata)

                                                        ' A group of three GUIDs, read in the order type 1,
                                                        ' type 2, group. This is not the order of the column
                                                        ' names in the Case list. With no Try, none of the
                                                        ' three may be NULL.
                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2
                                                            ' Example: if DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2 is
                                                            ' the first of the three to be shown, it still reads
                                                            ' type 1, type 2 and group, in that fixed order, at
                                                            ' three consecutive ordinals.
                                                            If SwEseguiReadServizio = True Then
                                                                SwEseguiReadServizio = False
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDTipoGruppoSupporto1 = .GetGuid(Posizione)
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDTipoGruppoSupporto2 = .GetGuid(Posizione)
                                                                Posizione = Posizione + 1
                                                                ' Starting from Posizione 5, the group reads
                                                                ' ordinals 6, 7 and 8 and leaves Posizione at 8.
                                                                ChiamataExp.SIDGruppoSupporto = .GetGuid(Posizione)

                                                            End If

                                                        ' The largest group: four fields guarded by
                                                        ' SwEseguiReadPrimaAssegnazione. They are read in
                                                        ' the order first assignment date, current
                                                        ' assignment date, assigning login, assigned login.
                                                        ' The SELECT must emit them in that same order.
                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE, _
                                                                  Is = IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE, _
                                                                  Is = IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO, _
                                                                  Is = IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE
                                                            ' Four ordinals are used. From a starting value p,
                                                            ' the two dates are at p+1 and p+2 and the two
                                                            ' logins at p+3 and p+4.
                                                            If SwEseguiReadPrimaAssegnazione = True Then
                                                                SwEseguiReadPrimaAssegnazione = False
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.DataPrimaAssegnazione = .GetDateTime(Posizione)
                                                                Catch Exc As Exception
                                                                    ChiamataExp.DataPrimaAssegnazione = DATA_DUMMY
                                                                End Try
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ' This read comes before both login reads because
                                                                    ' their fallbacks test the value stored here.
                                                                    ChiamataExp.DataAssegnazioneCorrente = .GetDateTime(Posizione)
                                                                Catch Exc As Exception
                                                                    ChiamataExp.DataAssegnazioneCorrente = DATA_DUMMY
                                                                End Try
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.LoginOperatoreAssegnazione = .GetString(Posizione).Trim
                                                                Catch Exc As Exception
                                                                    ' Both login fallbacks test the current assignment
                                                                    ' date, not the first assignment date.
                                                                    If ChiamataExp.DataAssegnazioneCorrente <> DATA_DUMMY Then
                                                                        ' Example: a NULL assigning login with a real
                                                                        ' current assignment date gives "---\---". If the
                                                                        ' current assignment date is NULL as well, the login
                                                                        ' becomes an empty string.
                                                                        ChiamataExp.LoginOperatoreAssegnazione = "---\---"
                                                                    Else
                                                                        ChiamataExp.LoginOperatoreAssegnazione = ""
                                                                    End If
                                                                End Try

                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ' The assigned login comes last, at p+4, after the
                                                                    ' assigning login.
                                                                    ChiamataExp.LoginOperatoreAssegnato = .GetString(Posizione).Trim
                                                                Catch Exc As Exception
                                                                    If ChiamataExp.DataAssegnazioneCorrente <> DATA_DUMMY Then
                                                                        ChiamataExp.LoginOperatoreAssegnato = "---\---"
                                                                    Else
                                                                        ChiamataExp.LoginOperatoreAssegnato = ""
                                                                    End If
                                                                End Try
                                                            End If

                                                        ' The suspension date and login follow the same
                                                        ' date-then-login rule as the opening pair.
                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE, _
                                                                  Is = IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
                                                            ' Same two-ordinal pattern as the opening pair: date
                                                            ' at p+1, login at p+2.
                                                            If SwEseguiReadSospensione = True Then
                                                                SwEseguiReadSospensione = False
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.DataSospensione = .GetDateTime(Posizione)
                                                                Catch Exc As Exception
                                                                    ChiamataExp.DataSospensione = DATA_DUMMY
                                                                End Try
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.LoginOperatoreSospensione = .GetString(Posizione).Trim
                                                                Catch Exc As Exception
                                                                    ' DataSospensione was filled a moment earlier from
                                                                    ' the same record, so this test reflects this
                                                                    ' ticket.
                                                                    If ChiamataExp.DataSospensione <> DATA_DUMMY Then
                                                                        ChiamataExp.LoginOperatoreSospensione = "---\---"
                                                                    Else
                                                                        ChiamataExp.LoginOperatoreSospensione = ""
                                                                    End If
                                                                End Try
                                                            End If
                                                        ' A NULL suspension SID becomes GUID_NULLO.
                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ' The catch takes any exception, so a field of
                                                                ' another type or a missing ordinal also ends up as
                                                                ' GUID_NULLO, just as a NULL does.
                                                                ChiamataExp.SIDSospensione = .GetGuid(Posizione)
                                                            Catch Exc As Exception
                                                                ChiamataExp.SIDSospensione = GUID_NULLO
                                                            End Try

                                                        ' The closing date and login follow the same
                                                        ' date-then-login rule as the opening pair.
                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_CHIUSURA, _
                                                                  Is = IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
                                                            ' Two ordinals: closing date first, then closing
                                                            ' login.
                                                            If SwEseguiReadChiusura = True Then
                                                                SwEseguiReadChiusura = False
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.DataChiusura = .GetDateTime(Posizione)
                                                                Catch Exc As Exception
                                                                    ChiamataExp.DataChiusura = DATA_DUMMY
                                                                End Try
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.LoginOperatoreChiusura = .GetString(Posizione).Trim
                                                                Catch Exc As Exception
                                                                    ' A closed ticket with a real closing date but no
                                                                    ' closing login shows "---\---". With neither value
                                                                    ' present, the login is empty.
                                                                    If ChiamataExp.DataChiusura <> DATA_DUMMY Then
                                                                        ChiamataExp.LoginOperatoreChiusura = "---\---"
                                                                    Else
                                                                        ChiamataExp.LoginOperatoreChiusura = ""
                                                                    End If
                                                                End Try
                                                            End If

                                                        ' A group of four GUIDs, read in the order supplier,
                                                        ' contract, priority, coverage. This order differs
                                                        ' from the Case list. With no Try, none of them may
                                                        ' be NULL.
                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO
                                                            ' Example: if DESCRIZIONE_PRIORITA is shown first,
                                                            ' it triggers the read, and the priority still comes
                                                            ' from the third of the four ordinals, after
                                                            ' supplier and contract.
                                                            If SwEseguiReadFornitore = True Then
                                                                SwEseguiReadFornitore = False
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDFornitoreSupporto = .GetGuid(Posizione)
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDContratto = .GetGuid(Posizione)
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDPriorità = .GetGuid(Posizione)
                                                                Posizione = Posizione + 1
                                                                ' Starting from p, the group reads supplier at p+1,
                                                                ' contract at p+2, priority at p+3 and coverage at
                                                                ' p+4.
                                                                ChiamataExp.SIDCopertura = .GetGuid(Posizione)

                                                            End If
                                                        ' The flag SIDs have no Try and must not be NULL.
                                                        ' The notes that go with them fall back to an empty
                                                        ' string.
                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.SIDFlag1 = .GetGuid(Posizione)

                                                        ' Each flag's description and its note are separate
                                                        ' columns with separate ordinals. Showing only
                                                        ' NOTE_FLAG1 uses one ordinal and leaves SIDFlag1 as
                                                        ' a new object holds it.
                                                        Case Is = IndiceColonnaTabellaChiamate.NOTE_FLAG1
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ChiamataExp.NoteFlag1 = .GetString(Posizione).Trim
                                                            Catch Exc As Exception
                                                                ChiamataExp.NoteFlag1 = ""
                                                            End Try
                                                        ' Flags 2 and 3 follow the pattern of flag 1: one
                                                        ' GUID with no Try, and one note that is caught.
                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.SIDFlag2 = .GetGuid(Posizione)

                                                        Case Is = IndiceColonnaTabellaChiamate.NOTE_FLAG2
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ChiamataExp.NoteFlag2 = .GetString(Posizione).Trim
                                                            Catch Exc As Exception
                                                                ChiamataExp.NoteFlag2 = ""
                                                            End Try
                                                        ' The third flag SID, one ordinal, no Try.
                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.SIDFlag3 = .GetGuid(Posizione)

                                                        Case Is = IndiceColonnaTabellaChiamate.NOTE_FLAG3
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ChiamataExp.NoteFlag3 = .GetString(Posizione).Trim
                                                            Catch Exc As Exception
                                                                ChiamataExp.NoteFlag3 = ""
                                                            End Try

                                                        ' Total seconds of suspension. Needs an int field
                                                        ' that is never NULL.
                                                        Case Is = IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE
                                                            ' GetInt32 needs an int field. A bigint or decimal
                                                            ' total makes it throw InvalidCastException, and
                                                            ' with no Try that leaves the method.
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.SecondiSospensioneTotali = .GetInt32(Posizione)

                                                        ' A group of two: the object type byte, then the
                                                        ' object SID. They are read together once.
                                                        Case Is = IndiceColonnaTabellaChiamate.TIPO_OGGETTO, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO
                                                            ' The type byte comes first and the SID second,
                                                            ' whichever of the two columns is shown first.
                                                            If SwEseguiReadOggetto = True Then
                                                                SwEseguiReadOggetto = False
                                                                Posizione = Posizione + 1
                                                                ' Needs a tinyint field. The byte is cast to
                                                                ' TipoOggettoChiamata with no range check.
                                                                ChiamataExp.TipoOggetto = CType(.GetByte(Posizione), TipoOggettoChiamata)
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDOggetto = .GetGuid(Posizione)
                                                            End If

                                                        ' One GUID at one ordinal. Without a Try, a NULL
                                                        ' here ends the mapping.
                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.SIDPostazioneContatto = .GetGuid(Posizione)

                                                        ' The alternative contact fields, the problem title
                                                        ' and notes, the solution notes and the external
                                                        ' code all have no Try. A NULL in any of them leaves
                                                        ' the method.
                                                        Case Is = IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO
                                                            ' Each of the five alternative contact fields takes
                                                            ' one ordinal at the place of its own column. They
                                                            ' are independent of one another and are not
                                                            ' grouped.
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.NomeContattoAlternativo = .GetString(Posizione).Trim

                                                        Case Is = IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO
                                                            Posizione = Posizione + 1
                                                            ' A stored empty string stays empty after Trim; only
                                                            ' a NULL or a non-character field throws.
                                                            ChiamataExp.TelefonoContattoAlternativo = .GetString(Posizione).Trim

                                                        Case Is = IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.EMailContattoAlternativo = .GetString(Posizione).Trim

                                                        Case Is = IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.IndirizzoContattoAlternativo = .GetString(Posizione).Trim

                                                        Case Is = IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO
                                                            Posizione = Posizione + 1
                                                            ' The contact notes are trimmed like the other
                                                            ' contact strings, so blanks at either end are
                                                            ' removed.
                                                            ChiamataExp.NoteContattoAlternativo = .GetString(Posizione).Trim

                                                        ' A group of three problem type SIDs, read in the
                                                        ' order 1, 2, 3.
                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3
                                                            ' One shown problem-type column reads all three
                                                            ' SIDs, at three consecutive ordinals.
                                                            If SwEseguiReadProblema = True Then
                                                                SwEseguiReadProblema = False
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDTipoProblema1 = .GetGuid(Posizione)
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDTipoProblema2 = .GetGuid(Posizione)
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDTipoProblema3 = .GetGuid(Posizione)
                                                            End If

                                                        ' Title and notes of the problem are separate
                                                        ' single-ordinal columns, read only when each is
                                                        ' shown.
                                                        Case Is = IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.TitoloProblema = .GetString(Posizione).Trim

                                                        Case Is = IndiceColonnaTabellaChiamate.NOTE_PROBLEMA
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.NoteProblema = .GetString(Posizione).Trim

                                                        ' The cancellation date and login follow the same
                                                        ' date-then-login rule as the opening pair.
                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO, _
                                                                  Is = IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO
                                                            ' Two ordinals: cancellation date first, then
                                                            ' cancellation login.
                                                            If SwEseguiReadAnnullamento = True Then
                                                                SwEseguiReadAnnullamento = False
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.DataAnnullamento = .GetDateTime(Posizione)
                                                                Catch Exc As Exception
                                                                    ChiamataExp.DataAnnullamento = DATA_DUMMY
                                                                End Try
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.LoginOperatoreAnnullamento = .GetString(Posizione).Trim
                                                                Catch Exc As Exception
                                                                    If ChiamataExp.DataAnnullamento <> DATA_DUMMY Then
                                                                        ChiamataExp.LoginOperatoreAnnullamento = "---\---"
                                                                    Else
                                                                        ChiamataExp.LoginOperatoreAnnullamento = ""
                                                                    End If
                                                                End Try
                                                            End If

                                                        ' A single date. NULL becomes DATA_DUMMY.
                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE
                                                            ' This date has no flag, unlike the current
                                                            ' processing date. Each time the column is reached
                                                            ' in the walk it reads one ordinal.
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ChiamataExp.DataPrimaLavorazione = .GetDateTime(Posizione)
                                                            Catch Exc As Exception
                                                                ChiamataExp.DataPrimaLavorazione = DATA_DUMMY
                                                            End Try

                                                        ' A single field, still behind a flag, so it is read
                                                        ' at most once per row.
                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE
                                                            ' The flag changes nothing unless the same column
                                                            ' appears more than once in the display table. With
                                                            ' a single appearance it reads one ordinal either
                                                            ' way.
                                                            If SwEseguiReadLavorazione = True Then
                                                                SwEseguiReadLavorazione = False
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.DataLavorazioneCorrente = .GetDateTime(Posizione)
                                                                Catch Exc As Exception
                                                                    ChiamataExp.DataLavorazioneCorrente = DATA_DUMMY
                                                                End Try
                                                            End If

                                                        ' Total processing seconds. Needs an int field that
                                                        ' is never NULL.
                                                        Case Is = IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE
                                                            ' Seconds are stored as read. For example, three
                                                            ' hours of processing arrive as 10800.
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.SecondiLavorazioneTotali = .GetInt32(Posizione)

                                                        ' A group of three solution type SIDs, read in the
                                                        ' order 1, 2, 3.
                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3
                                                            ' Same pattern as the problem types: one shown
                                                            ' column reads solution types 1, 2 and 3 in that
                                                            ' order.
                                                            If SwEseguiReadSoluzione = True Then
                                                                SwEseguiReadSoluzione = False
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDTipoSoluzione1 = .GetGuid(Posizione)
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDTipoSoluzione2 = .GetGuid(Posizione)
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDTipoSoluzione3 = .GetGuid(Posizione)

                                                            End If

                                                        ' One ordinal with no Try, so the solution notes
                                                        ' field must hold text and never NULL.
                                                        Case Is = IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.NoteSoluzione = .GetString(Posizione).Trim

                                                        ' The evaluation date and login follow the same
                                                        ' date-then-login rule as the opening pair.
                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE, _
                                                                  Is = IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE
                                                            ' Two ordinals: evaluation date first, then
                                                            ' evaluation login.
                                                            If SwEseguiReadValutazione = True Then
                                                                SwEseguiReadValutazione = False
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.DataValutazione = .GetDateTime(Posizione)
                                                                Catch Exc As Exception
                                                                    ChiamataExp.DataValutazione = DATA_DUMMY
                                                                End Try
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.LoginOperatoreValutazione = .GetString(Posizione).Trim
                                                                Catch Exc As Exception
                                                                    If ChiamataExp.DataValutazione <> DATA_DUMMY Then
                                                                        ChiamataExp.LoginOperatoreValutazione = "---\---"
                                                                    Else
                                                                        ChiamataExp.LoginOperatoreValutazione = ""
                                                                    End If
                                                                End Try
                                                            End If

                                                        ' A NULL rating becomes 0, so 0 also stands for no
                                                        ' rating.
                                                        Case Is = IndiceColonnaTabellaChiamate.VALUTAZIONE
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ' Needs a tinyint field. A stored value such as 4 is
                                                                ' kept as that Byte value.
                                                                ChiamataExp.Valutazione = .GetByte(Posizione)
                                                            Catch Exc As Exception
                                                                ChiamataExp.Valutazione = 0
                                                            End Try
                                                        Case Is = IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA
                                                            Posizione = Posizione + 1
                                                            ' A stored empty code stays empty after Trim; a NULL
                                                            ' ends the mapping, since there is no Try here.
                                                            ChiamataExp.CodiceChiamataEsterna = .GetString(Posizione).Trim

                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ' Any exception, including a NULL, leaves DATA_DUMMY
                                                                ' as the activity deadline.
                                                                ChiamataExp.DataScadenzaAttività = .GetDateTime(Posizione)
                                                            Catch Exc As Exception
                                                                ChiamataExp.DataScadenzaAttività = DATA_DUMMY
                                                            End Try

                                                        ' Needs a tinyint field that is never NULL.
                                                        Case Is = IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO
                                                            Posizione = Posizione + 1
                                                            ' The percentage is stored as read. Values outside 0
                                                            ' to 100 are not clipped here.
                                                            ChiamataExp.PercentualeCompletamento = .GetByte(Posizione)

                                                        ' The modification date and login follow the same
                                                        ' date-then-login rule as the opening pair.
                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_MODIFICA, _
                                                                  Is = IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA
                                                            ' Two ordinals: modification date first, then
                                                            ' modification login.
                                                            If SwEseguiReadModifica = True Then
                                                                SwEseguiReadModifica = False
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.DataModifica = .GetDateTime(Posizione)
                                                                Catch Exc As Exception
                                                                    ChiamataExp.DataModifica = DATA_DUMMY
                                                                End Try
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.LoginOperatoreModifica = .GetString(Posizione).Trim
                                                                Catch Exc As Exception
                                                                    If ChiamataExp.DataModifica <> DATA_DUMMY Then
                                                                        ChiamataExp.LoginOperatoreModifica = "---\---"
                                                                    Else
                                                                        ChiamataExp.LoginOperatoreModifica = ""
                                                                    End If
                                                                End Try

                                                            End If

                                                        ' The response, start-processing and fix limit dates
                                                        ' each take one field. NULL becomes DATA_DUMMY.
                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE
                                                            ' Each of the three limit dates reads one ordinal
                                                            ' with no flag. A NULL or wrongly typed field
                                                            ' becomes DATA_DUMMY.
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ChiamataExp.DataResponseLimite = .GetDateTime(Posizione)
                                                            Catch Exc As Exception
                                                                ChiamataExp.DataResponseLimite = DATA_DUMMY
                                                            End Try

                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ChiamataExp.DataStartProcessingLimite = .GetDateTime(Posizione)
                                                            Catch Exc As Exception
                                                                ChiamataExp.DataStartProcessingLimite = DATA_DUMMY
                                                            End Try

                                                        ' The fix limit date. It reads one ordinal, and a
                                                        ' failed read becomes DATA_DUMMY.
                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ChiamataExp.DataFixLimite = .GetDateTime(Posizione)
                                                            Catch Exc As Exception
                                                                ChiamataExp.DataFixLimite = DATA_DUMMY
                                                            End Try

                                                    End Select
                                                End If
                                            End If
                                        Next

                                    ' The closed list maps its columns exactly as the open list
                                    ' above does, through its own column table. A change to either
                                    ' branch must also go into the other branch and into the
                                    ' matching CaricaStringheSQL method.
                                    Case TipoElencoChiamate.CHIAMATE_CHIUSE

                                        ' The walk uses the closed table's own PRIMA_COLONNA and
                                        ' ULTIMA_COLONNA, so the two lists can show different
                                        ' columns in different orders. The ordinal rules are the
                                        ' same for both.
                                        For Indice = TabellaChiamateChiuse_internal.PRIMA_COLONNA To TabellaChiamateChiuse_internal.ULTIMA_COLONNA

                                            ' A Nothing slot in the closed table is skipped, as in
                                            ' the open table.
                                            If Not (TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice) Is Nothing) Then
                                                ' A hidden closed-list column reads nothing and uses
                                                ' no ordinal.
                                                If TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).SwMostraColonna Then

                                                    ' A value with no matching Case reads nothing here
                                                    ' too.
                                                    Select Case TabellaChiamateChiuse_internal.ColonnaPerOrdine(Indice).IndiceColonna

                                                        ' As in the open list, these columns use no ordinal.
                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE

                                                        Case Is = IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA

                                                        Case Is = IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO

                                                        Case Is = IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA

                                                        Case Is = IndiceColonnaTabellaChiamate.DEPRECATO_DESCRIZIONE_HARDWARE

                                                        Case Is = IndiceColonnaTabellaChiamate.DEPRECATO_NOME_CONTATTO

                                                        Case Is = IndiceColonnaTabellaChiamate.DEPRECATO_TELEFONO_CONTATTO

                                                        Case Is = IndiceColonnaTabellaChiamate.DEPRECATO_EMAIL_CONTATTO

                                                        ' Same two-field group and the same fallbacks as the
                                                        ' opening pair of the open list.
                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_APERTURA, _
                                                                  Is = IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA
                                                            ' The same flag as in the open branch guards the
                                                            ' opening pair. Both branches never run for the same
                                                            ' record, so the flag state does not cross between
                                                            ' them.
                                                            If SwEseguiReadAssegnazione = True Then
                                                                SwEseguiReadAssegnazione = False
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.DataApertura = .GetDateTime(Posizione)
                                                                Catch Exc As Exception
                                                                    ChiamataExp.DataApertura = DATA_DUMMY
                                                                End Try
                                                                Posizione = Posizione + 1
                                                                ' The login is read after the date so that its
                                                                ' fallback can test the date just read.
                                                                Try
                                                                    ChiamataExp.LoginOperatoreApertura = .GetString(Posizione).Trim
                                                                Catch Exc As Exception
                                                                    If ChiamataExp.DataApertura <> DATA_DUMMY Then
                                                                        ChiamataExp.LoginOperatoreApertura = "---\---"
                                                                    Else
                                                                        ChiamataExp.LoginOperatoreApertura = ""
                                                                    End If
                                                                End Try
                                                            End If

                                                        ' No Try: this field must never be NULL.
                                                        Case Is = IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA
                                                            ' An unguarded getter; a NULL next deadline throws
                                                            ' out of the mapping, and the grid row stays as it
                                                            ' was.
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.DataProssimaScadenza = .GetDateTime(Posizione)

                                                        Case Is = IndiceColonnaTabellaChiamate.STATO_CHIAMATA
                                                            Posizione = Posizione + 1
                                                            ' Needs a tinyint field, cast to StatusChiamata as
                                                            ' in the open branch.
                                                            ChiamataExp.StatoChiamata = CType(.GetByte(Posizione), StatusChiamata)

                                                        ' Three GUIDs, in the order type 1, type 2, group.
                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2
                                                            ' Example: starting from Posizione 6, this group
                                                            ' reads ordinals 7, 8 and 9.
                                                            If SwEseguiReadServizio = True Then
                                                                SwEseguiReadServizio = False
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDTipoGruppoSupporto1 = .GetGuid(Posizione)
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDTipoGruppoSupporto2 = .GetGuid(Posizione)
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDGruppoSupporto = .GetGuid(Posizione)

                                                            End If

                                                        ' Four fields, in the order first assignment date,
                                                        ' current assignment date, assigning login, assigned
                                                        ' login.
                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE, _
                                                                  Is = IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE, _
                                                                  Is = IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO, _
                                                                  Is = IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE
                                                            ' Four ordinals in the same fixed order as the open
                                                            ' branch: first assignment date, current assignment
                                                            ' date, assigning login, assigned login.
                                                            If SwEseguiReadPrimaAssegnazione = True Then
                                                                SwEseguiReadPrimaAssegnazione = False
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.DataPrimaAssegnazione = .GetDateTime(Posizione)
                                                                Catch Exc As Exception
                                                                    ChiamataExp.DataPrimaAssegnazione = DATA_DUMMY
                                                                End Try
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ' Read before both logins because their fallbacks
                                                                    ' test this date.
                                                                    ChiamataExp.DataAssegnazioneCorrente = .GetDateTime(Posizione)
                                                                Catch Exc As Exception
                                                                    ChiamataExp.DataAssegnazioneCorrente = DATA_DUMMY
                                                                End Try
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.LoginOperatoreAssegnazione = .GetString(Posizione).Trim
                                                                Catch Exc As Exception
                                                                    ' Both login fallbacks test the current assignment
                                                                    ' date.
                                                                    If ChiamataExp.DataAssegnazioneCorrente <> DATA_DUMMY Then
                                                                        ChiamataExp.LoginOperatoreAssegnazione = "---\---"
                                                                    Else
                                                                        ChiamataExp.LoginOperatoreAssegnazione = ""
                                                                    End If
                                                                End Try

                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.LoginOperatoreAssegnato = .GetString(Posizione).Trim
                                                                Catch Exc As Exception
                                                                    ' The assigned login's fallback tests the current
                                                                    ' assignment date, just as the assigning login's
                                                                    ' does.
                                                                    If ChiamataExp.DataAssegnazioneCorrente <> DATA_DUMMY Then
                                                                        ChiamataExp.LoginOperatoreAssegnato = "---\---"
                                                                    Else
                                                                        ChiamataExp.LoginOperatoreAssegnato = ""
                                                                    End If
                                                                End Try
                                                            End If

                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE, _
                                                                  Is = IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE
                                                            ' Two ordinals: suspension date, then suspension
                                                            ' login.
                                                            If SwEseguiReadSospensione = True Then
                                                                SwEseguiReadSospensione = False
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.DataSospensione = .GetDateTime(Posizione)
                                                                Catch Exc As Exception
                                                                    ChiamataExp.DataSospensione = DATA_DUMMY
                                                                End Try
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.LoginOperatoreSospensione = .GetString(Posizione).Trim
                                                                Catch Exc As Exception
                                                                    If ChiamataExp.DataSospensione <> DATA_DUMMY Then
                                                                        ChiamataExp.LoginOperatoreSospensione = "---\---"
                                                                    Else
                                                                        ChiamataExp.LoginOperatoreSospensione = ""
                                                                    End If
                                                                End Try
                                                            End If
                                                        ' A NULL suspension SID becomes GUID_NULLO.
                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ' A NULL, a wrong type or a missing ordinal all give
                                                                ' GUID_NULLO here.
                                                                ChiamataExp.SIDSospensione = .GetGuid(Posizione)
                                                            Catch Exc As Exception
                                                                ChiamataExp.SIDSospensione = GUID_NULLO
                                                            End Try

                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_CHIUSURA, _
                                                                  Is = IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA
                                                            ' Two ordinals: closing date, then closing login.
                                                            If SwEseguiReadChiusura = True Then
                                                                SwEseguiReadChiusura = False
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.DataChiusura = .GetDateTime(Posizione)
                                                                Catch Exc As Exception
                                                                    ChiamataExp.DataChiusura = DATA_DUMMY
                                                                End Try
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.LoginOperatoreChiusura = .GetString(Posizione).Trim
                                                                Catch Exc As Exception
                                                                    If ChiamataExp.DataChiusura <> DATA_DUMMY Then
                                                                        ChiamataExp.LoginOperatoreChiusura = "---\---"
                                                                    Else
                                                                        ChiamataExp.LoginOperatoreChiusura = ""
                                                                    End If
                                                                End Try
                                                            End If

                                                        ' Four GUIDs, in the order supplier, contract,
                                                        ' priority, coverage.
                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO
                                                            ' Four GUIDs with no Try. A NULL in any of the four
                                                            ' throws out of the mapping.
                                                            If SwEseguiReadFornitore = True Then
                                                                SwEseguiReadFornitore = False
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDFornitoreSupporto = .GetGuid(Posizione)
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDContratto = .GetGuid(Posizione)
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDPriorità = .GetGuid(Posizione)
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDCopertura = .GetGuid(Posizione)

                                                            End If
                                                        ' One GUID per flag description, with no Try.
                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.SIDFlag1 = .GetGuid(Posizione)

                                                        Case Is = IndiceColonnaTabellaChiamate.NOTE_FLAG1
                                                            ' Each note uses its own ordinal. A failed read
                                                            ' gives an empty string and the walk goes on.
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ChiamataExp.NoteFlag1 = .GetString(Posizione).Trim
                                                            Catch Exc As Exception
                                                                ChiamataExp.NoteFlag1 = ""
                                                            End Try
                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.SIDFlag2 = .GetGuid(Posizione)

                                                        Case Is = IndiceColonnaTabellaChiamate.NOTE_FLAG2
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ChiamataExp.NoteFlag2 = .GetString(Posizione).Trim
                                                            Catch Exc As Exception
                                                                ChiamataExp.NoteFlag2 = ""
                                                            End Try
                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.SIDFlag3 = .GetGuid(Posizione)

                                                        Case Is = IndiceColonnaTabellaChiamate.NOTE_FLAG3
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ChiamataExp.NoteFlag3 = .GetString(Posizione).Trim
                                                            Catch Exc As Exception
                                                                ChiamataExp.NoteFlag3 = ""
                                                            End Try
                                                        ' Needs an int field that is never NULL, as in the
                                                        ' open branch.
                                                        Case Is = IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.SecondiSospensioneTotali = .GetInt32(Posizione)

                                                        ' The object type byte, then the object SID.
                                                        Case Is = IndiceColonnaTabellaChiamate.TIPO_OGGETTO, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO
                                                            ' Type byte first, then object SID, at two
                                                            ' consecutive ordinals.
                                                            If SwEseguiReadOggetto = True Then
                                                                SwEseguiReadOggetto = False
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.TipoOggetto = CType(.GetByte(Posizione), TipoOggettoChiamata)
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDOggetto = .GetGuid(Posizione)
                                                            End If

                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.SIDPostazioneContatto = .GetGuid(Posizione)

                                                        ' The five alternative contact strings have no Try.
                                                        ' A NULL in any of them ends the mapping for this
                                                        ' reload.
                                                        Case Is = IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.NomeContattoAlternativo = .GetString(Posizione).Trim

                                                        Case Is = IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.TelefonoContattoAlternativo = .GetString(Posizione).Trim

                                                        Case Is = IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.EMailContattoAlternativo = .GetString(Posizione).Trim

                                                        Case Is = IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.IndirizzoContattoAlternativo = .GetString(Posizione).Trim

                                                        Case Is = IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.NoteContattoAlternativo = .GetString(Posizione).Trim

                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3
                                                            ' Problem types 1, 2 and 3 are read together by
                                                            ' whichever of the three columns is shown first.
                                                            If SwEseguiReadProblema = True Then
                                                                SwEseguiReadProblema = False
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDTipoProblema1 = .GetGuid(Posizione)
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDTipoProblema2 = .GetGuid(Posizione)
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDTipoProblema3 = .GetGuid(Posizione)
                                                            End If

                                                        ' Single-ordinal text columns with no Try, trimmed
                                                        ' on read.
                                                        Case Is = IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.TitoloProblema = .GetString(Posizione).Trim

                                                        Case Is = IndiceColonnaTabellaChiamate.NOTE_PROBLEMA
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.NoteProblema = .GetString(Posizione).Trim

                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO, _
                                                                  Is = IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO
                                                            ' Two ordinals: cancellation date, then cancellation
                                                            ' login.
                                                            If SwEseguiReadAnnullamento = True Then
                                                                SwEseguiReadAnnullamento = False
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.DataAnnullamento = .GetDateTime(Posizione)
                                                                Catch Exc As Exception
                                                                    ChiamataExp.DataAnnullamento = DATA_DUMMY
                                                                End Try
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.LoginOperatoreAnnullamento = .GetString(Posizione).Trim
                                                                Catch Exc As Exception
                                                                    If ChiamataExp.DataAnnullamento <> DATA_DUMMY Then
                                                                        ChiamataExp.LoginOperatoreAnnullamento = "---\---"
                                                                    Else
                                                                        ChiamataExp.LoginOperatoreAnnullamento = ""
                                                                    End If
                                                                End Try
                                                            End If

                                                        ' No flag. A failed read gives DATA_DUMMY.
                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ChiamataExp.DataPrimaLavorazione = .GetDateTime(Posizione)
                                                            Catch Exc As Exception
                                                                ChiamataExp.DataPrimaLavorazione = DATA_DUMMY
                                                            End Try

                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE
                                                            ' The flag limits the current processing date to one
                                                            ' read per record.
                                                            If SwEseguiReadLavorazione = True Then
                                                                SwEseguiReadLavorazione = False
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.DataLavorazioneCorrente = .GetDateTime(Posizione)
                                                                Catch Exc As Exception
                                                                    ChiamataExp.DataLavorazioneCorrente = DATA_DUMMY
                                                                End Try
                                                            End If

                                                        ' Total processing seconds as an int that is never
                                                        ' NULL.
                                                        Case Is = IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.SecondiLavorazioneTotali = .GetInt32(Posizione)

                                                        Case Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2, _
                                                                  Is = IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3
                                                            ' Solution types 1, 2 and 3, read in that order by
                                                            ' the first shown column of the three.
                                                            If SwEseguiReadSoluzione = True Then
                                                                SwEseguiReadSoluzione = False
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDTipoSoluzione1 = .GetGuid(Posizione)
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDTipoSoluzione2 = .GetGuid(Posizione)
                                                                Posizione = Posizione + 1
                                                                ChiamataExp.SIDTipoSoluzione3 = .GetGuid(Posizione)

                                                            End If

                                                        ' One ordinal with no Try.
                                                        Case Is = IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.NoteSoluzione = .GetString(Posizione).Trim

                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE, _
                                                                  Is = IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE
                                                            ' Two ordinals: evaluation date, then evaluation
                                                            ' login.
                                                            If SwEseguiReadValutazione = True Then
                                                                SwEseguiReadValutazione = False
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.DataValutazione = .GetDateTime(Posizione)
                                                                Catch Exc As Exception
                                                                    ChiamataExp.DataValutazione = DATA_DUMMY
                                                                End Try
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.LoginOperatoreValutazione = .GetString(Posizione).Trim
                                                                Catch Exc As Exception
                                                                    If ChiamataExp.DataValutazione <> DATA_DUMMY Then
                                                                        ChiamataExp.LoginOperatoreValutazione = "---\---"
                                                                    Else
                                                                        ChiamataExp.LoginOperatoreValutazione = ""
                                                                    End If
                                                                End Try
                                                            End If

                                                        ' A NULL rating becomes 0.
                                                        Case Is = IndiceColonnaTabellaChiamate.VALUTAZIONE
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ' Needs a tinyint field. Anything that cannot be
                                                                ' read as a Byte leaves 0.
                                                                ChiamataExp.Valutazione = .GetByte(Posizione)
                                                            Catch Exc As Exception
                                                                ChiamataExp.Valutazione = 0
                                                            End Try
                                                        ' One ordinal with no Try, trimmed on read.
                                                        Case Is = IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.CodiceChiamataEsterna = .GetString(Posizione).Trim

                                                        ' A failed read leaves DATA_DUMMY as the activity
                                                        ' deadline.
                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ChiamataExp.DataScadenzaAttività = .GetDateTime(Posizione)
                                                            Catch Exc As Exception
                                                                ChiamataExp.DataScadenzaAttività = DATA_DUMMY
                                                            End Try

                                                        ' A tinyint read with no Try and no range check.
                                                        Case Is = IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO
                                                            Posizione = Posizione + 1
                                                            ChiamataExp.PercentualeCompletamento = .GetByte(Posizione)

                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_MODIFICA, _
                                                                  Is = IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA
                                                            ' Two ordinals: modification date, then modification
                                                            ' login.
                                                            If SwEseguiReadModifica = True Then
                                                                SwEseguiReadModifica = False
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.DataModifica = .GetDateTime(Posizione)
                                                                Catch Exc As Exception
                                                                    ChiamataExp.DataModifica = DATA_DUMMY
                                                                End Try
                                                                Posizione = Posizione + 1
                                                                Try
                                                                    ChiamataExp.LoginOperatoreModifica = .GetString(Posizione).Trim
                                                                Catch Exc As Exception
                                                                    If ChiamataExp.DataModifica <> DATA_DUMMY Then
                                                                        ChiamataExp.LoginOperatoreModifica = "---\---"
                                                                    Else
                                                                        ChiamataExp.LoginOperatoreModifica = ""
                                                                    End If
                                                                End Try

                                                            End If

                                                        ' A single date. A failed read leaves DATA_DUMMY.
                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ChiamataExp.DataResponseLimite = .GetDateTime(Posizione)
                                                            Catch Exc As Exception
                                                                ChiamataExp.DataResponseLimite = DATA_DUMMY
                                                            End Try

                                                        ' A single date. A failed read leaves DATA_DUMMY.
                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ChiamataExp.DataStartProcessingLimite = .GetDateTime(Posizione)
                                                            Catch Exc As Exception
                                                                ChiamataExp.DataStartProcessingLimite = DATA_DUMMY
                                                            End Try

                                                        ' The last mapped column. After it, Posizione equals
                                                        ' the ordinal of the last field read, which is the
                                                        ' field count of the SELECT minus one when the list
                                                        ' matches exactly.
                                                        Case Is = IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE
                                                            Posizione = Posizione + 1
                                                            Try
                                                                ChiamataExp.DataFixLimite = .GetDateTime(Posizione)
                                                            Catch Exc As Exception
                                                                ChiamataExp.DataFixLimite = DATA_DUMMY
                                                            End Try

                                                    End Select
                                                End If
                                            End If
                                        Next
                                End Select

                                ' The row at NumeroRiga is rewritten with the object built above.
                                ' The last argument is True only for the open list.
                                Select Case TipoElencoCorrente_internal
                                    Case TipoElencoChiamate.CHIAMATE_APERTE
                                        ' Reached only when a record was read and every unguarded
                                        ' getter succeeded, so a failed or empty reload never
                                        ' writes the row.
                                        Call AggiungiOModificaRigaTabellaChiamata(NumeroRiga, ChiamataExp, True)

                                    Case TipoElencoChiamate.CHIAMATE_CHIUSE
                                        ' False is the only difference from the open-list call;
                                        ' the row index and the object are passed the same way.
                                        Call AggiungiOModificaRigaTabellaChiamata(NumeroRiga, ChiamataExp, False)

                                End Select
                            End If
                            ' Runs whether or not a row came back.
                            .Close()
                        End With

                    Else
                        ' Shows only the error of the last attempt. The failures of the earlier
                        ' queries are not reported.
                        MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    ' Runs after the queries, whether they worked or not. After a failed Open this
                    ' line is not reached.
                    Finally
                        ' Only a reader that was actually returned is closed here. When all three
                        ' attempts threw, DataReaderChiamata is still Nothing and this step is
                        ' skipped.
                        If DataReaderChiamata IsNot Nothing Then DataReaderChiamata.Close()
                        ' Every path that got past a successful Open ends here, including one
                        ' where a getter threw during the mapping, so the connection is closed on
                        ' each of them.
                        ConnessioneChiamate.Close()
                    End Try
                End If
            End If
        End If


    End Sub

End Class

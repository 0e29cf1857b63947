' Fills the call-history grid for the open-calls or closed-calls list by running the form's SQL
' query asynchronously and adding one grid row per returned record. While the server works, the
' method polls the pending result and pumps the message loop, so the title bar can show the
' elapsed time and a close request can end the wait. If fetching the result of the main query
' fails, it tries a first-level and then a second-level fallback query on the same connection.
' Each record is unpacked column by column and passed to AggiungiOModificaRigaTabellaChiamata, and
' a shared flag blocks a second load while one is running.
Imports LanleRix.IconeHardware
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures

Partial Public Class FormElencoChiamateEreditato300
    Inherits FormElencoChiamateEreditatoGenerico

#Region "Definizione dei campi delle proprieta"
#End Region

    ''' <summary>
    ''' Overrides the generic form's loader. The method returns only when loading has finished or
    ''' been abandoned, because every wait is a polling loop on the calling thread. Only the SQL
    ''' command itself runs asynchronously.
    ''' </summary>
    Public Overrides Sub CaricaTabellaStoricoChiamateAsincrona()
        ' Starts as False, the Visual Basic default. It is set by any failing step and cleared
        ' again just before each fallback query, so at the read stage it reflects only the last
        ' attempt.
        Dim CiSonoErrori As Boolean
        ' Each catch along the query chain stores its exception message here, so the message shown
        ' at the end is from the last attempt that failed.
        Dim MessaggioErrore As String
        ' Counts the rows read. It drives the progress bar, the every-30-rows message pumping and
        ' the final count in the title.
        Dim NumeroChiamateLette As Long
        ' A single variable is refilled field by field for every record and passed to the grid
        ' routine each time.
        Dim OggettoChiamata As OggettoChiamata300
        ' Ordinal of the next column to read. It is advanced after every field so that optional
        ' fields can be skipped while later columns keep fixed positions: the 37 columns run from
        ' 0 to 36.
        Dim LivelloColonnaCorrente As Integer

        Dim StoredProcedure As New SP(ConnectionTimeOut_internal)

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Risultato As SqlClient.SqlDataReader = Nothing

        ' One stopwatch times the whole load, including any fallback queries, and feeds the mm:ss
        ' shown in the title.
        Dim Timer As New Stopwatch

        Dim ValoreTimer As String = ""

        ' Guards against re-entry. The DoEvents calls below let the user trigger another load
        ' while this one is running, and this flag turns that second call into the error message
        ' at the end of the method.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            ' A fresh Icone instance is created on every load.
            Icone_internal = New Icone

            ' Existing rows are cleared before the header for the current list type is added.
            GrigliaDatiVB.Rows.Clear()

            ' A list type other than open or closed calls gets no header here, and no rows are
            ' added for it further down, although its records are still read and counted.
            Select Case TipoElencoCorrente_internal
                Case TipoElencoChiamate.CHIAMATE_APERTE
                    Me.AggiungiTestataTabellaChiamateAperte()

                Case TipoElencoChiamate.CHIAMATE_CHIUSE
                    Me.AggiungiTestataTabellaChiamateChiuse()

            End Select

            ' The connection string is built from the server and database names held by the form.
            Connessione = New SqlClient.SqlConnection(StoredProcedure.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            Try
                Connessione.Open()

            Catch ex As Exception
                ' A failure to open skips the whole query and read stage, but the message is shown
                ' at once and the busy flag is still reset at the end.
                CiSonoErrori = True
                MessaggioErrore = ex.Message
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            If CiSonoErrori = False Then
                ' The main query text comes from the form; the two fallback texts are used only if
                ' fetching this query's reader fails.
                Comando = New SqlClient.SqlCommand(StringaQuerySQL_internal, Connessione)

                ' A CommandTimeout of 0 lets the main query run without an ADO.NET time limit. The
                ' wait loop below is then ended only by completion or by a close request.
                Comando.CommandTimeout = 0

                Dim AsyncCR As IAsyncResult

                Try
                    ' BeginExecuteReader returns at once with an IAsyncResult. The reader itself
                    ' is obtained later through EndExecuteReader.
                    AsyncCR = Comando.BeginExecuteReader()

                Catch ex As Exception
                    ' An error while starting the main query is reported at once. The fallback
                    ' queries are not tried in this case.
                    CiSonoErrori = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End Try

                If CiSonoErrori = False Then
                    ' Pumps messages once so the form repaints before the title changes and the
                    ' wait begins.
                    Application.DoEvents()

                    Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso

                    Timer.Start()

                    ' Polls until the server has finished or the form has been asked to close. The
                    ' second condition keeps a long query from holding the form open.
                    While AsyncCR.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                        ' The title is refreshed only on passes where the elapsed milliseconds
                        ' fall exactly on a multiple of 500, which limits how often the title is
                        ' repainted.
                        If Timer.ElapsedMilliseconds Mod 500 = 0 Then
                            ' Formats the elapsed time as mm:ss by prefixing "00" and keeping the
                            ' last two characters. For example, 65 seconds gives Minutes 1 and
                            ' Seconds 5, so "001" becomes "01", "005" becomes "05", and the result
                            ' is "01:05". TimeSpan.Minutes wraps at 60.
                            ValoreTimer = Strings.Right("00" & Timer.Elapsed.Minutes, 2)

                            ValoreTimer &= ":" & Strings.Right("00" & Timer.Elapsed.Seconds, 2)

                            Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso & " (" & ValoreTimer & ")"

                            ' DoEvents keeps the form responsive and lets a close request set
                            ' SwRichiestaChiusuraForm_internal during the wait.
                            Application.DoEvents()

                        End If

                    End While

                    ' After a close request the reader is never fetched. Control goes straight to
                    ' closing the connection.
                    If SwRichiestaChiusuraForm_internal = False Then
                        Try
                            ' Errors raised by the main query on the server surface here. They are
                            ' not shown yet; they start the fallback chain instead.
                            Risultato = Comando.EndExecuteReader(AsyncCR)

                        Catch ex As Exception
                            CiSonoErrori = True
                            MessaggioErrore = ex.Message

                        End Try

                        ' First fallback. The error flag is cleared so that the outcome of the new
                        ' query alone decides what happens next.
                        If CiSonoErrori = True Then
                            CiSonoErrori = False
                            ' This new command does not set CommandTimeout, so it keeps the
                            ' SqlCommand default of 30 seconds, unlike the main query.
                            Comando = New SqlClient.SqlCommand(StringaQuerySQLFallBackPrimoLivello_internal, Connessione)

                            Try
                                AsyncCR = Comando.BeginExecuteReader()

                            Catch ex As Exception
                                ' Errors starting a fallback query are recorded silently. The
                                ' message is shown only at the end if no later query succeeds.
                                CiSonoErrori = True
                                MessaggioErrore = ex.Message

                            End Try

                            ' The title drops back to the plain loading text while the fallback
                            ' runs.
                            Application.DoEvents()

                            Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso

                            ' The stopwatch is already running from the main query, so Start has
                            ' no effect and the displayed time keeps counting from the first
                            ' attempt.
                            Timer.Start()

                            ' If BeginExecuteReader failed just above, AsyncCR still holds the
                            ' completed result of the previous query, so this loop ends at once
                            ' and the error flag stops the fetch below.
                            While AsyncCR.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                                If Timer.ElapsedMilliseconds Mod 500 = 0 Then
                                    ValoreTimer = Strings.Right("00" & Timer.Elapsed.Minutes, 2)

                                    ValoreTimer &= ":" & Strings.Right("00" & Timer.Elapsed.Seconds, 2)

                                    Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso & " (" & ValoreTimer & ")"

                                    Application.DoEvents()

                                End If

                            End While

                            ' The reader is fetched only if the fallback started without error and
                            ' no close was requested meanwhile.
                            If CiSonoErrori = False And SwRichiestaChiusuraForm_internal = False Then
                                Try
                                    Risultato = Comando.EndExecuteReader(AsyncCR)

                                Catch ex As Exception
                                    CiSonoErrori = True
                                    MessaggioErrore = ex.Message

                                End Try

                                ' Second and last fallback, with the same reset-and-retry steps as
                                ' the first. If it also fails, the error stays set and is reported
                                ' at the read stage.
                                If CiSonoErrori = True Then
                                    CiSonoErrori = False
                                    ' Like the first fallback, this command keeps the default
                                    ' 30-second timeout.
                                    Comando = New SqlClient.SqlCommand(StringaQuerySQLFallBackSecondoLivello_internal, Connessione)

                                    Try
                                        AsyncCR = Comando.BeginExecuteReader()

                                    Catch ex As Exception
                                        CiSonoErrori = True
                                        MessaggioErrore = ex.Message

                                    End Try

                                    Application.DoEvents()

                                    Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso

                                    Timer.Start()

                                    ' Same polling and title refresh as for the earlier queries,
                                    ' still timed from the first attempt.
                                    While AsyncCR.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                                        If Timer.ElapsedMilliseconds Mod 500 = 0 Then
                                            ValoreTimer = Strings.Right("00" & Timer.Elapsed.Minutes, 2)

                                            ValoreTimer &= ":" & Strings.Right("00" & Timer.Elapsed.Seconds, 2)

                                            Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso & " (" & ValoreTimer & ")"

                                            Application.DoEvents()

                                        End If

                                    End While

                                    ' Success here leaves Risultato holding the reader of the
                                    ' second fallback query.
                                    If CiSonoErrori = False And SwRichiestaChiusuraForm_internal = False Then
                                        Try
                                            Risultato = Comando.EndExecuteReader(AsyncCR)

                                        Catch ex As Exception
                                            CiSonoErrori = True
                                            MessaggioErrore = ex.Message

                                        End Try

                                    End If

                                End If

                            End If

                        End If

                        ' Risultato is the reader of whichever query in the chain succeeded.
                        If CiSonoErrori = False Then
                            With Risultato
                                ' With no rows, nothing is added. The count stays 0, the title
                                ' shows zero elements and the reader is still closed below.
                                If .HasRows = True Then
                                    NumeroChiamateLette = 0

                                    ProgressBarCaricamentoDati_internal.Visible = True

                                    ' The bar is reset to zero before the first row.
                                    ProgressBarCaricamentoDati_internal.Value = NumeroChiamateLette

                                    Try
                                        ' Because And does not short-circuit, Read runs before the
                                        ' close flag is tested on each pass. After a close request
                                        ' the loop therefore ends without processing the row just
                                        ' fetched.
                                        Do While .Read() And SwRichiestaChiusuraForm_internal = False
                                            ' The test runs before the count is incremented, so
                                            ' messages are pumped before rows 0, 30, 60 and so on.
                                            ' This keeps the UI alive without paying for DoEvents
                                            ' on every row.
                                            If NumeroChiamateLette Mod 30 = 0 Then
                                                Application.DoEvents()

                                            End If

                                            If SwRichiestaChiusuraForm_internal = False Then
                                                ' Maximum is restored from the saved value on each
                                                ' row while the form is not closing.
                                                ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                                ProgressBarCaricamentoDati_internal.Visible = True
                                            End If

                                            ' Reading starts again from column 0 for each record.
                                            LivelloColonnaCorrente = 0

                                            '  SIDOrganizzazione			                                                        [uniqueidentifier] NOT NULL	,
                                            OggettoChiamata.SIDOrganizzazione = .GetGuid(LivelloColonnaCorrente)
                                            ' The fixed part of the row runs from column 0 to 14:
                                            ' organisation, year, number, hardware, contact name,
                                            ' phone, e-mail, contract, priority, coverage, opening
                                            ' date, opening login, fault, fault notes and support
                                            ' group.
                                            LivelloColonnaCorrente += 1

                                            '  AnnoRiferimento			                                                            [smallint] NOT NULL			'identificativo formale delle chiamate
                                            OggettoChiamata.AnnoRiferimento = .GetInt16(LivelloColonnaCorrente)
                                            LivelloColonnaCorrente += 1

                                            '  NumeroChiamata				                                                        [int] NOT NULL	,
                                            OggettoChiamata.NumeroChiamata = .GetInt32(LivelloColonnaCorrente)
                                            LivelloColonnaCorrente += 1

                                            '  SIDHardware				                                                        [uniqueidentifier] NOT NULL	,
                                            OggettoChiamata.SIDHardware = .GetGuid(LivelloColonnaCorrente)
                                            LivelloColonnaCorrente += 1

                                            '  NomeContatto				                                                        [varchar](40) NOT NULL	,
                                            OggettoChiamata.NomeContatto = Trim(.GetString(LivelloColonnaCorrente))
                                            LivelloColonnaCorrente += 1

                                            '  TelefonoContatto				                                                    [varchar](40) NOT NULL	,
                                            OggettoChiamata.TelefonoContatto = Trim(.GetString(LivelloColonnaCorrente))
                                            LivelloColonnaCorrente += 1

                                            '  EMailContatto				                                                        [varchar](40) NOT NULL	,
                                            OggettoChiamata.EMailContatto = Trim(.GetString(LivelloColonnaCorrente))
                                            LivelloColonnaCorrente += 1

                                            '  SIDContratto				                                                        [uniqueidentifier] NOT NULL	,
                                            OggettoChiamata.SIDContratto = .GetGuid(LivelloColonnaCorrente)
                                            LivelloColonnaCorrente += 1

                                            '  SIDPriorità				                                                        [uniqueidentifier] NOT NULL	,
                                            OggettoChiamata.SIDPriorità = .GetGuid(LivelloColonnaCorrente)
                                            LivelloColonnaCorrente += 1

                                            '  SIDCopertura				                                                        [uniqueidentifier] NOT NULL	,
                                            OggettoChiamata.SIDCopertura = .GetGuid(LivelloColonnaCorrente)
                                            LivelloColonnaCorrente += 1

                                            '  DataApertura				                                                        [smalldatetime] NOT NULL	,
                                            OggettoChiamata.DataApertura = .GetDateTime(LivelloColonnaCorrente)
                                            LivelloColonnaCorrente += 1

                                            '  LoginOperatoreApertura			                                                    [varchar](40) NOT NULL	,
                                            Try
                                                ' Login columns are read inside Try. A value that
                                                ' cannot be read as a string, such as a NULL, for
                                                ' which SqlDataReader.GetString throws, is replaced
                                                ' by the literal "---\---" rather than aborting the
                                                ' row.
                                                OggettoChiamata.LoginOperatoreApertura = Trim(.GetString(LivelloColonnaCorrente))

                                            Catch ex As Exception
                                                OggettoChiamata.LoginOperatoreApertura = "---\---"

                                            End Try
                                            LivelloColonnaCorrente += 1

                                            '  SIDGuasto				                                                            [uniqueidentifier] NOT NULL	,
                                            OggettoChiamata.SIDGuasto = .GetGuid(LivelloColonnaCorrente)
                                            LivelloColonnaCorrente += 1

                                            '  NoteGuasto				                                                            [varchar](255) NOT NULL	,
                                            OggettoChiamata.NoteGuasto = Trim(.GetString(LivelloColonnaCorrente))
                                            LivelloColonnaCorrente += 1

                                            '  SIDGruppoSupporto			                                                        [uniqueidentifier] NOT NULL	,
                                            OggettoChiamata.SIDGruppoSupporto = .GetGuid(LivelloColonnaCorrente)
                                            LivelloColonnaCorrente += 1

                                            '  DataAssegnazione				                                                    [smalldatetime] NOT NULL	,
                                            Try
                                                ' A DataAssegnazione that cannot be read, such as a
                                                ' NULL, becomes ModuloInizio.DATA_DUMMY. A stored
                                                ' date equal to DATA_DUMMY is treated the same way.
                                                OggettoChiamata.DataAssegnazione = .GetDateTime(LivelloColonnaCorrente)

                                            Catch ex As Exception
                                                OggettoChiamata.DataAssegnazione = ModuloInizio.DATA_DUMMY

                                            End Try

                                            ' With an assignment date, the two logins at columns
                                            ' 16 and 17 are read. Without one they are set to
                                            ' empty strings. Both branches advance the index by
                                            ' two, so either way the next read starts at column
                                            ' 18.
                                            If OggettoChiamata.DataAssegnazione <> ModuloInizio.DATA_DUMMY Then
                                                LivelloColonnaCorrente += 1

                                                '  LoginOperatoreAssegnazione		                                                [varchar](40) NOT NULL	,
                                                Try
                                                    OggettoChiamata.LoginOperatoreAssegnazione = Trim(.GetString(LivelloColonnaCorrente))

                                                Catch ex As Exception
                                                    OggettoChiamata.LoginOperatoreAssegnazione = "---\---"

                                                End Try
                                                LivelloColonnaCorrente += 1

                                                '  LoginOperatoreAssegnato			                                                [varchar](40) NOT NULL	,
                                                Try
                                                    OggettoChiamata.LoginOperatoreAssegnato = Trim(.GetString(LivelloColonnaCorrente))

                                                Catch ex As Exception
                                                    OggettoChiamata.LoginOperatoreAssegnato = "---\---"

                                                End Try
                                            Else
                                                ' Unassigned call: the columns are skipped, not
                                                ' read, so their contents are ignored.
                                                LivelloColonnaCorrente += 1

                                                '  LoginOperatoreAssegnazione		                                                [varchar](40) NOT NULL	,
                                                OggettoChiamata.LoginOperatoreAssegnazione = ""
                                                LivelloColonnaCorrente += 1

                                                '  LoginOperatoreAssegnato			                                                [varchar](40) NOT NULL	,
                                                OggettoChiamata.LoginOperatoreAssegnato = ""

                                            End If
                                            ' Moves to column 18, the suspension date.
                                            LivelloColonnaCorrente += 1

                                            '  DataSospensione				                                                        [smalldatetime] NOT NULL	,
                                            Try
                                                ' Same DATA_DUMMY substitution as for the assignment
                                                ' date.
                                                OggettoChiamata.DataSospensione = .GetDateTime(LivelloColonnaCorrente)

                                            Catch ex As Exception
                                                OggettoChiamata.DataSospensione = ModuloInizio.DATA_DUMMY

                                            End Try

                                            ' A suspended call reads login, suspension SID and
                                            ' notes from columns 19 to 21.
                                            If OggettoChiamata.DataSospensione <> ModuloInizio.DATA_DUMMY Then
                                                LivelloColonnaCorrente += 1

                                                '  LoginOperatoreSospensione			                                            [varchar](40) NOT NULL	,
                                                Try
                                                    OggettoChiamata.LoginOperatoreSospensione = Trim(.GetString(LivelloColonnaCorrente))

                                                Catch ex As Exception
                                                    OggettoChiamata.LoginOperatoreSospensione = "---\---"

                                                End Try
                                                LivelloColonnaCorrente += 1

                                                '  SIDSospensione			                                                        [uniqueidentifier] NOT NULL	,
                                                OggettoChiamata.SIDSospensione = .GetGuid(LivelloColonnaCorrente)
                                                LivelloColonnaCorrente += 1

                                                '  NoteSospensione			                                                        [varchar](255) NOT NULL	,
                                                OggettoChiamata.NoteSospensione = Trim(.GetString(LivelloColonnaCorrente))
                                            Else
                                                ' Not suspended: the three columns are skipped, the
                                                ' login and notes become empty, and SIDSospensione
                                                ' becomes ModuloInizio.GUID_SISTEMA. The index still
                                                ' ends at 21.
                                                LivelloColonnaCorrente += 1

                                                '  LoginOperatoreSospensione			                                            [varchar](40) NOT NULL	,
                                                OggettoChiamata.LoginOperatoreSospensione = ""
                                                LivelloColonnaCorrente += 1

                                                '  SIDSospensione			                                                        [uniqueidentifier] NOT NULL	,
                                                OggettoChiamata.SIDSospensione = ModuloInizio.GUID_SISTEMA
                                                LivelloColonnaCorrente += 1

                                                '  NoteSospensione			                                                        [varchar](255) NOT NULL	,
                                                OggettoChiamata.NoteSospensione = ""

                                            End If
                                            ' Moves to column 22, the closing date.
                                            LivelloColonnaCorrente += 1

                                            '  DataChiusura				                                                        [smalldatetime] NOT NULL	,
                                            Try
                                                ' Same DATA_DUMMY substitution as for the other
                                                ' optional dates.
                                                OggettoChiamata.DataChiusura = .GetDateTime(LivelloColonnaCorrente)

                                            Catch ex As Exception
                                                OggettoChiamata.DataChiusura = ModuloInizio.DATA_DUMMY

                                            End Try

                                            ' A closed call reads closing login, repair SID and
                                            ' repair notes from columns 23 to 25.
                                            If OggettoChiamata.DataChiusura <> ModuloInizio.DATA_DUMMY Then
                                                LivelloColonnaCorrente += 1

                                                '  LoginOperatoreChiusura			                                                [varchar](40) NOT NULL	,
                                                Try
                                                    OggettoChiamata.LoginOperatoreChiusura = Trim(.GetString(LivelloColonnaCorrente))

                                                Catch ex As Exception
                                                    OggettoChiamata.LoginOperatoreChiusura = "---\---"

                                                End Try
                                                LivelloColonnaCorrente += 1

                                                '  SIDRiparazione			                                                        [uniqueidentifier] NOT NULL	,
                                                OggettoChiamata.SIDRiparazione = .GetGuid(LivelloColonnaCorrente)
                                                LivelloColonnaCorrente += 1

                                                '  NoteRiparazione			                                                        [varchar](255) NOT NULL	,
                                                OggettoChiamata.NoteRiparazione = Trim(.GetString(LivelloColonnaCorrente))
                                            Else
                                                ' Not closed: the three columns are skipped, with
                                                ' empty strings and GUID_SISTEMA as defaults,
                                                ' keeping the layout aligned at column 25.
                                                LivelloColonnaCorrente += 1

                                                '  LoginOperatoreChiusura			                                                [varchar](40) NOT NULL	,
                                                OggettoChiamata.LoginOperatoreChiusura = ""
                                                LivelloColonnaCorrente += 1

                                                '  SIDRiparazione			                                                        [uniqueidentifier] NOT NULL	,
                                                OggettoChiamata.SIDRiparazione = ModuloInizio.GUID_SISTEMA
                                                LivelloColonnaCorrente += 1

                                                '  NoteRiparazione			                                                        [varchar](255) NOT NULL	,
                                                OggettoChiamata.NoteRiparazione = ""

                                            End If
                                            ' Moves to column 26. The three optional blocks always
                                            ' consume the same number of columns, so from here on
                                            ' the positions are fixed: the flags and their notes
                                            ' are columns 26 to 31.
                                            LivelloColonnaCorrente += 1

                                            '  SIDFlag1 [uniqueidentifier] NOT NULL	,
                                            OggettoChiamata.SIDFlag1 = .GetGuid(LivelloColonnaCorrente)
                                            LivelloColonnaCorrente += 1

                                            '  NoteFlag1 [varchar](255) NOT NULL	,
                                            OggettoChiamata.NoteFlag1 = Trim(.GetString(LivelloColonnaCorrente))
                                            LivelloColonnaCorrente += 1

                                            '  SIDFlag2 [uniqueidentifier] NOT NULL	,
                                            OggettoChiamata.SIDFlag2 = .GetGuid(LivelloColonnaCorrente)
                                            LivelloColonnaCorrente += 1

                                            '  NoteFlag2 [varchar](255) NOT NULL	,
                                            OggettoChiamata.NoteFlag2 = Trim(.GetString(LivelloColonnaCorrente))
                                            LivelloColonnaCorrente += 1

                                            '  SIDFlag3 [uniqueidentifier] NOT NULL	,
                                            OggettoChiamata.SIDFlag3 = .GetGuid(LivelloColonnaCorrente)
                                            LivelloColonnaCorrente += 1

                                            '  NoteFlag3 [varchar](255) NOT NULL	,
                                            OggettoChiamata.NoteFlag3 = Trim(.GetString(LivelloColonnaCorrente))
                                            LivelloColonnaCorrente += 1

                                            '  LoginOperatoreModifica			                                                [varchar](40) NOT NULL						'cambiato in caso di modifica della chiamata
                                            Try
                                                ' The last-modified login, at column 32, gets the
                                                ' same "---\---" placeholder on failure.
                                                OggettoChiamata.LoginOperatoreModifica = Trim(.GetString(LivelloColonnaCorrente))

                                            Catch ex As Exception
                                                OggettoChiamata.LoginOperatoreModifica = "---\---"

                                            End Try
                                            LivelloColonnaCorrente += 1

                                            '  DataModifica				                                                        [smalldatetime] NOT NULL										'cambiato in caso di modifica della chiamata
                                            OggettoChiamata.DataModifica = .GetDateTime(LivelloColonnaCorrente)
                                            ' Modification date, response limit and fix limit are
                                            ' columns 33 to 35. They are read without a fallback,
                                            ' so a failure here ends the whole read loop through
                                            ' the outer catch.
                                            LivelloColonnaCorrente += 1

                                            '  DataResponseLimite				                                                    [smalldatetime] NOT NULL	,
                                            OggettoChiamata.DataResponseLimite = .GetDateTime(LivelloColonnaCorrente)
                                            LivelloColonnaCorrente += 1

                                            '  DataFixLimite				                                                        [smalldatetime] NOT NULL	,
                                            OggettoChiamata.DataFixLimite = .GetDateTime(LivelloColonnaCorrente)
                                            ' Column 36, total suspension minutes, is the last
                                            ' column the query must return.
                                            LivelloColonnaCorrente += 1

                                            '  MinutiSospensioneTotali			                                                [int] NOT NULL
                                            OggettoChiamata.MinutiSospensioneTotali = .GetInt32(LivelloColonnaCorrente)

                                            ' The row is added with -1 as the first argument and a
                                            ' flag that is True only for the open-calls list.
                                            Select Case TipoElencoCorrente_internal
                                                Case TipoElencoChiamate.CHIAMATE_APERTE
                                                    AggiungiOModificaRigaTabellaChiamata(-1, OggettoChiamata, True)

                                                Case TipoElencoChiamate.CHIAMATE_CHIUSE
                                                    AggiungiOModificaRigaTabellaChiamata(-1, OggettoChiamata, False)

                                            End Select
                                            ' The count goes up for every record read, even when
                                            ' the list type added no row.
                                            NumeroChiamateLette += 1

                                            If SwRichiestaChiusuraForm_internal = False Then
                                                ' ProgressBar.Value may not exceed Maximum. Rows
                                                ' beyond the saved maximum still load but leave the
                                                ' bar full and the title no longer updates.
                                                If NumeroChiamateLette <= ProgressBarCaricamentoDati_internal.Maximum Then
                                                    ProgressBarCaricamentoDati_internal.Value = NumeroChiamateLette

                                                    ' The title is refreshed on every counted row, in
                                                    ' the same mm:ss format as during the wait.
                                                    ValoreTimer = Strings.Right("00" & Timer.Elapsed.Minutes, 2)

                                                    ValoreTimer &= ":" & Strings.Right("00" & Timer.Elapsed.Seconds, 2)

                                                    Me.Text = My.Resources.Elenco_ticket & " - " & My.Resources.Caricamento_in_corso & " (" & ValoreTimer & ")"

                                                End If

                                            End If

                                        Loop

                                    Catch ex As Exception
                                        ' An error on any row stops reading. Rows already added
                                        ' stay in the grid, and the reader is still closed below.
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try
                                End If

                                Try
                                    ' Exceptions from closing the reader are ignored so that the
                                    ' connection is still closed.
                                    .Close()

                                Catch ex As Exception

                                End Try

                            End With

                        Else
                            ' Reports the last failure of the query chain, whether from the main
                            ' query or a fallback.
                            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                        End If

                    End If

                End If

                ' Reached after every successful open, including after a close request or query
                ' errors, so the connection is always closed in those paths.
                Connessione.Close()

                ' When the form is closing, its title, columns and progress bar are left alone.
                If Me.SwRichiestaChiusuraForm_internal = False Then
                    ' Columns are sized to their content once, after all rows have been added,
                    ' rather than per row.
                    GrigliaDatiVB.AutoResizeColumns()

                    ' The final title is the saved window title followed by the row count and the
                    ' lower-cased Elementi resource in parentheses, for example a count of 125
                    ' gives the title, then " (125 ", the resource text and ")".
                    Me.Text = TitoloFinestra_internal & " (" & NumeroChiamateLette & " " &
                            My.Resources.Elementi.ToLower & ")"

                    ProgressBarCaricamentoDati_internal.Visible = False

                End If

                ' The stopwatch is stopped only here, after all queries and reading have finished.
                Timer.Stop()

                ' Automatic display of a single call's card. It is checked after every load that
                ' opened the connection, whatever the outcome of the query.
                If SwMostraSchedaAutomatica_internal = True Then
                    ' Exactly one row means the requested call was found and may be viewed. Zero
                    ' or several rows are treated as not found or not permitted.
                    If GrigliaDatiVB.Rows.Count() = 1 Then
                        Application.DoEvents()

                        ' The row's Tag must hold a PuntatoreOggettoTicket, and the single row
                        ' must be selected, or Item(0) fails.
                        Dim Puntatore As PuntatoreOggettoTicket = GrigliaDatiVB.SelectedRows.Item(0).Tag

                        Me.MostraOggettoChiamata(Puntatore)

                    Else
                        ' The form is closed first, so the warning appears without the empty list
                        ' behind it.
                        Me.Close()

                        MsgBox(My.Resources.La_chiamata_di_assistenza_specificata_non_esiste_o_non_si_possiedono_sufficienti_diritti_per_visualizzarla, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                    End If

                    ' Cleared so that the automatic display happens only for this load and not for
                    ' later reloads of the same form.
                    SwMostraSchedaAutomatica_internal = False

                End If

            End If

            ' Reset in every path that took the guard, so a later load can run even after errors
            ' or a close request.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else
            ' Shown when a load is already running, which can only happen through the message
            ' pumping inside an earlier call.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

    End Sub

End Class

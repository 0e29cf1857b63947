' Deletes one authorization row that links a third-level problem type to a supplier, contract and
' priority for an organization, inside a transaction on the SQL Server context connection, after a
' chain of checks. Control runs down one nested path: read the server name and login SID, call
' LX001 with values derived from the current day and month and compare its output with a value
' derived from the year, then check the Configurazione flag, the organization and its home server,
' the problem type, the contract-priority pair and the authorization row. Each failed check rolls
' back and puts a distinct negative code in Ritorno, while a command that throws yields -1 and
' sends its message through SqlContext.Pipe. The delete is committed only if the number of the
' organization's problem types whose default supplier, contract and priority pass
' dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato is the same before and after it.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

    ''' <summary>
    ''' Registered as a SQL CLR stored procedure, so the two ByRef &lt;Out()&gt; parameters surface
    ''' as OUTPUT parameters and callers read Ritorno and StringaErrore after the call. The other
    ''' arguments are SqlTypes values, so each of them can arrive as SQL NULL.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPTipoProblema3RimuoviFornitoreContrattoTipoPrioritàAutorizzato(
                                         <Out()> ByRef Ritorno As SqlTypes.SqlInt32,
                                         <Out()> ByRef StringaErrore As SqlTypes.SqlString,
                                                     ByVal SwTestaDirittiEsecuzione As SqlTypes.SqlBoolean,
                                                     ByVal SIDOrganizzazione As SqlTypes.SqlGuid,
                                                     ByVal SIDTipoProblema1 As SqlTypes.SqlGuid,
                                                     ByVal SIDTipoProblema2 As SqlTypes.SqlGuid,
                                                     ByVal SIDTipoProblema3 As SqlTypes.SqlGuid,
                                                     ByVal SIDFornitore As SqlTypes.SqlGuid,
                                                     ByVal SIDContratto As SqlTypes.SqlGuid,
                                                     ByVal SIDPriorità As SqlTypes.SqlGuid)
        ' Identifies this procedure in two places: it is passed to LX001 as @I_P03, and its name
        ' opens every error message built below.
        Dim EProcedura As TipoProcedura = TipoProcedura.SPTipoProblema3RimuoviFornitoreContrattoTipoPrioritàAutorizzato
        ' Step marker, set just before each command that can fail and written into the error text,
        ' so a message shows which step threw. Lp stays at its last value if the outer handler
        ' catches something between markers.
        Dim Lp As Int16 = 0
        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim Trans As SqlClient.SqlTransaction = Nothing
        ' Pipe back to the calling client, used to send error text as informational messages
        ' alongside the StringaErrore output.
        Dim Pipe As SqlPipe = SqlContext.Pipe
        Dim Reader As SqlClient.SqlDataReader = Nothing
        ' Read once, so the day, month and year used for S0, S1 and the later check against LX001
        ' all come from the same instant, even when the call runs across midnight or a month end.
        Dim OraAdesso As Date
        ' Receives the @O_P04 output of LX001; execution continues only if it equals the value
        ' computed from the year of OraAdesso.
        Dim Cicca As Integer
        Dim Nome As String
        Dim StringaSql As String
        Dim Cmd As SqlClient.SqlCommand = Nothing
        Dim ParamI01 As SqlClient.SqlParameter
        Dim ParamI02 As SqlClient.SqlParameter
        Dim ParamI03 As SqlClient.SqlParameter
        Dim ParamO04 As SqlClient.SqlParameter
        ' Starts False and is set by any of the inner Catch blocks; once set, every later step is
        ' skipped and the matching Else branch rolls back with -1.
        Dim Err As Boolean
        ' Count taken before the delete of problem types with the default-selection switch at 0
        ' whose default combination passes the database function; compared with
        ' NumeroRigheEliminate at the end.
        Dim NumeroRighe As Integer = 0
        ' Holds the same count taken again after the delete, within the same transaction.
        Dim NumeroRigheEliminate As Integer = 0
        ' Defaults to True, so a missing Configurazione row is treated like a set InAggiornamento
        ' flag and the call stops with -4.
        Dim Aggiornamento As Boolean = True

        ' Derived from the day of the month and passed to LX001 as @I_P01; S1, from the month,
        ' goes in as @I_P02.
        Dim S0 As Integer
        Dim S1 As Integer

        ' Filled from @@servername, uppercased and trimmed, and later compared with the
        ' organization's HomeServer column.
        Dim Homeserver As String = ""

        ' Byte(85) declares 86 elements; the array is replaced as soon as the login SID is read.
        Dim siduserOriginal As Byte() = New Byte(85) {}

        ' Holds the organization's HomeServer, uppercased and trimmed the same way as Homeserver
        ' so the comparison ignores case and surrounding spaces.
        Dim Servername As String = ""

        ' Reused as the result of each existence lookup. It is reset to GUID_NULLO before each
        ' query, so a query that finds no row leaves it at GUID_NULLO and the following check
        ' fails.
        Dim SIDGUID As Guid

        Try

            ' When the caller only asks for a rights check, the procedure returns 23 with an empty
            ' error text and never opens a connection, so the Finally block finds Conn at Nothing
            ' and closes nothing.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 23
                Exit Sub
            End If

            OraAdesso = Date.Now
            ' DIVISORE1 and DIVISORE2 are applied after the multiplication, so S0 and S1 depend
            ' only on the day and the month of OraAdesso.
            S0 = CInt(DateAndTime.DatePart(DateInterval.Day, OraAdesso) * MOLTIPLICATORE) Mod DIVISORE1
            S1 = CInt(DateAndTime.DatePart(DateInterval.Month, OraAdesso) * MOLTIPLICATORE) Mod DIVISORE2

            'giugno 2006: gestito il campo InAggiornamento su Configurazione

            Conn = New SqlClient.SqlConnection("context connection=true")
            ' The context connection runs in the caller's own session, so the transaction opened
            ' next is the only one used by every command below.
            Conn.Open()

            'giugno2006: gestita transazione
            Trans = Conn.BeginTransaction

            ' Reads the instance name and the SID of the original login in a single round trip;
            ' only the first row is read.
            StringaSql = "select @@servername, suser_sid(original_login())"
            Cmd = New SqlCommand(StringaSql, Conn)
            ' Every command on this connection must carry Trans while the local transaction is
            ' open, otherwise executing it throws; each command below sets it for the same reason.
            Cmd.Transaction = Trans

            Lp = 1

            Try
                ' On failure Reader stays Nothing, which is why Err has to be tested before the
                ' With Reader block that follows.
                Reader = Cmd.ExecuteReader()
            Catch ex As Exception
                Err = True
                ' The step number is left-padded to four digits by taking the last four characters
                ' of "0000" plus Lp. For Lp = 7 this gives "00007" and then "0007", so the text
                ' reads "[<procedure name> - 0007] - <exception message>".
                StringaErrore = "[" & EProcedura.ToString & " - " & Microsoft.VisualBasic.Right("0000" & Lp.ToString, 4) & "] - " & ex.Message
                Pipe.Send(StringaErrore.ToString)
            End Try
            If Not Err Then
                With Reader
                    If .HasRows Then
                        'leggo Homeserver e siduser di connessione (Original_login)
                        .Read()
                        ' Column 0 is @@servername; trimming and uppercasing it here matches the
                        ' normalization applied to Servername.
                        Homeserver = UCase(Trim(.GetString(0)))
                        'giugno 2008 modificata e controllata la lettura della SIDuser Originale
                        Try
                            ' If column 1 cannot be cast to a byte array, for example when it is
                            ' DBNull, the inner Catch puts a fixed binary value converted by
                            ' Funzioni_di_conversione.StringToBinary in its place.
                            siduserOriginal = CType(.GetValue(1), Byte())
                        Catch ex As Exception
                            siduserOriginal = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
                        End Try
                    End If
                End With

                ' The reader is closed before the next command, because another command cannot run
                ' on this connection while a reader is still open.
                Reader.Close()
                ' Reset to Nothing so the outer handler does not try to close a reader that is
                ' already closed.
                Reader = Nothing

                Lp = 2
                Try
                    ' Step 2 prepares the call to the stored procedure LX001, enlisted in the same
                    ' transaction as the rest of the work.
                    Cmd = New SqlClient.SqlCommand("LX001", Conn)
                    Cmd.CommandType = CommandType.StoredProcedure
                    'giugno2006: gestita transazione
                    Cmd.Transaction = Trans

                Catch ex As Exception
                    Err = True
                    StringaErrore = "[" & EProcedura.ToString & " - " & Microsoft.VisualBasic.Right("0000" & Lp.ToString, 4) & "] - " & ex.Message
                    Pipe.Send(StringaErrore.ToString)
                End Try
                If Not Err Then
                    Nome = "@I_P01"
                    ' The three inputs are S0, S1 and the procedure identifier; LX001 writes its
                    ' answer to @O_P04, which is read after ExecuteNonQuery.
                    ParamI01 = Cmd.Parameters.Add(Nome, SqlDbType.Int)
                    ParamI01.Value = S0
                    ParamI01.Direction = ParameterDirection.Input

                    Nome = "@I_P02"
                    ParamI02 = Cmd.Parameters.Add(Nome, SqlDbType.Int)
                    ParamI02.Value = S1
                    ParamI02.Direction = ParameterDirection.Input

                    Nome = "@I_P03"
                    ParamI03 = Cmd.Parameters.Add(Nome, SqlDbType.Int)
                    ParamI03.Value = EProcedura
                    ParamI03.Direction = ParameterDirection.Input

                    ' An output parameter needs no value before the call, only its direction.
                    Nome = "@O_P04"
                    ParamO04 = Cmd.Parameters.Add(Nome, SqlDbType.Int)
                    ParamO04.Direction = ParameterDirection.Output

                    Lp = 3
                    Try
                        Cmd.ExecuteNonQuery()

                    Catch ex As Exception
                        Err = True
                        StringaErrore = "[" & EProcedura.ToString & " - " & Microsoft.VisualBasic.Right("0000" & Lp.ToString, 4) & "] - " & ex.Message
                        Pipe.Send(StringaErrore.ToString)
                    End Try
                    If Not Err Then
                        ' If LX001 leaves @O_P04 as NULL, converting DBNull to Integer throws, and
                        ' the outer handler reports it with LP 0003 and returns -1.
                        Cicca = CType(ParamO04.Value, Integer)

                        ' The expected value is computed from the year of the same OraAdesso with
                        ' DIVISORECORRETTO; a mismatch rolls back and returns -3.
                        If Cicca = (CInt(DateAndTime.DatePart(DateInterval.Year, OraAdesso) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then

                            '17 ottobre 2008
                            StringaSql = "select InAggiornamento from Configurazione"
                            Cmd = New SqlCommand(StringaSql, Conn)
                            'giugno2006: gestita transazione
                            Cmd.Transaction = Trans
                            Lp = 4

                            Try
                                ' Step 4 reads the InAggiornamento flag; only the first row of
                                ' Configurazione is considered.
                                Reader = Cmd.ExecuteReader()
                            Catch ex As Exception
                                Err = True
                                StringaErrore = "[" & EProcedura.ToString & " - " & Microsoft.VisualBasic.Right("0000" & Lp.ToString, 4) & "] - " & ex.Message
                                Pipe.Send(StringaErrore.ToString)
                            End Try
                            If Not Err Then
                                With Reader
                                    If .HasRows Then
                                        .Read()
                                        ' A NULL in InAggiornamento makes GetBoolean throw, which
                                        ' the outer handler turns into -1.
                                        Aggiornamento = .GetBoolean(0)
                                    Else
                                        Aggiornamento = True
                                    End If
                                End With

                                Reader.Close()
                                Reader = Nothing

                                ' Work goes on only when the flag is False; a True flag or a
                                ' missing row returns -4.
                                If Not Aggiornamento Then

                                    ' Reset so that an organization that is not found keeps
                                    ' GUID_NULLO and fails the equality check below with -5.
                                    SIDGUID = GUID_NULLO

                                    StringaSql = "select SIDOrganizzazione, HomeServer"
                                    StringaSql = StringaSql & " from Organizzazioni"
                                    StringaSql = StringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                                    Cmd = New SqlCommand(StringaSql, Conn)
                                    Cmd.Transaction = Trans
                                    Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                    Lp = 5

                                    Try
                                        Reader = Cmd.ExecuteReader()
                                    Catch ex As Exception
                                        Err = True
                                        StringaErrore = "[" & EProcedura.ToString & " - " & Microsoft.VisualBasic.Right("0000" & Lp.ToString, 4) & "] - " & ex.Message
                                        Pipe.Send(StringaErrore.ToString)
                                    End Try
                                    If Not Err Then
                                        With Reader
                                            If .HasRows Then
                                                .Read()
                                                ' Only the first matching row is read; column 0
                                                ' confirms the key and column 1 supplies the home
                                                ' server.
                                                SIDGUID = .GetGuid(0)
                                                Servername = UCase(Trim(.GetString(1)))
                                            End If
                                        End With

                                        Reader.Close()
                                        Reader = Nothing

                                        ' Both parts must hold, so a call with SIDOrganizzazione
                                        ' equal to GUID_NULLO is rejected with -5 even if a row
                                        ' with that key exists.
                                        If SIDGUID = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then

                                            ' An organization with a blank HomeServer is accepted
                                            ' on any server; otherwise the names must match after
                                            ' normalization, or the call returns -6.
                                            If Servername = Homeserver Or Trim(Servername) = "" Then

                                                '2 luglio 2008 ottimizzazione
                                                If SIDTipoProblema1 <> GUID_SISTEMA Then

                                                    ' Reset so that a third-level type that does not
                                                    ' exist for this organization fails the next check
                                                    ' and returns -181.
                                                    SIDGUID = GUID_NULLO

                                                    StringaSql = "select SIDOrganizzazione"
                                                    StringaSql = StringaSql & " from TipiProblema3"
                                                    StringaSql = StringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                    StringaSql = StringaSql & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                    StringaSql = StringaSql & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                                    StringaSql = StringaSql & "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                                    ' Step 6 checks that the full SIDTipoProblema1/2/3
                                                    ' path exists under the organization.
                                                    Cmd = New SqlCommand(StringaSql, Conn)
                                                    Cmd.Transaction = Trans
                                                    Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                    Cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                                    Cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                                    Cmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                                                    Lp = 6

                                                    Try
                                                        Reader = Cmd.ExecuteReader()
                                                    Catch ex As Exception
                                                        Err = True
                                                        StringaErrore = "[" & EProcedura.ToString & " - " & Microsoft.VisualBasic.Right("0000" & Lp.ToString, 4) & "] - " & ex.Message
                                                        Pipe.Send(StringaErrore.ToString)
                                                    End Try
                                                    If Not Err Then
                                                        With Reader
                                                            If .HasRows Then
                                                                .Read()
                                                                SIDGUID = .GetGuid(0)
                                                            End If
                                                        End With

                                                        Reader.Close()
                                                        Reader = Nothing

                                                        If SIDGUID = SIDOrganizzazione Then

                                                            ' Reset before the contract-priority lookup so that
                                                            ' a missing row leaves GUID_NULLO.
                                                            SIDGUID = GUID_NULLO

                                                            StringaSql = "select SIDOrganizzazione"
                                                            StringaSql = StringaSql & " from ContrattiTipiPriorità"
                                                            StringaSql = StringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                            StringaSql = StringaSql & "   and SIDFornitore = @SIDFornitore"
                                                            StringaSql = StringaSql & "   and SIDContratto = @SIDContratto"
                                                            StringaSql = StringaSql & "   and SIDPriorità = @SIDPriorita"
                                                            ' Step 7 looks up the supplier, contract and
                                                            ' priority combination in ContrattiTipiPriorità for
                                                            ' the organization.
                                                            Cmd = New SqlCommand(StringaSql, Conn)
                                                            Cmd.Transaction = Trans
                                                            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                            Cmd.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                                            Cmd.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                                            ' The placeholder name is written without the
                                                            ' accent; it only has to match @SIDPriorita in the
                                                            ' SQL text, while the column keeps its accented
                                                            ' name.
                                                            Cmd.Parameters.AddWithValue("@SIDPriorita", SIDPriorità)
                                                            Lp = 7

                                                            Try
                                                                Reader = Cmd.ExecuteReader()
                                                            Catch ex As Exception
                                                                Err = True
                                                                StringaErrore = "[" & EProcedura.ToString & " - " & Microsoft.VisualBasic.Right("0000" & Lp.ToString, 4) & "] - " & ex.Message
                                                                Pipe.Send(StringaErrore.ToString)
                                                            End Try
                                                            If Not Err Then
                                                                With Reader
                                                                    If .HasRows Then
                                                                        .Read()
                                                                        SIDGUID = .GetGuid(0)
                                                                    End If
                                                                End With

                                                                Reader.Close()
                                                                Reader = Nothing

                                                                ' The lookup runs in every case, but when
                                                                ' SIDPriorità is GUID_NULLO its result is ignored
                                                                ' and the check passes; otherwise a missing
                                                                ' combination returns -49.
                                                                If SIDGUID = SIDOrganizzazione Or SIDPriorità = GUID_NULLO Then

                                                                    ' Reset so that a missing authorization row leaves
                                                                    ' GUID_NULLO and leads to -183.
                                                                    SIDGUID = GUID_NULLO

                                                                    StringaSql = "select SIDOrganizzazione"
                                                                    StringaSql = StringaSql & " from TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati"
                                                                    StringaSql = StringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                    StringaSql = StringaSql & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                    StringaSql = StringaSql & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                                                    StringaSql = StringaSql & "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                                                    StringaSql = StringaSql & "   and SIDFornitore = @SIDFornitore"
                                                                    StringaSql = StringaSql & "   and SIDContratto = @SIDContratto"
                                                                    StringaSql = StringaSql & "   and SIDPriorità = @SIDPriorita"
                                                                    ' Step 8 confirms that the exact row to delete
                                                                    ' exists, matched on all seven keys.
                                                                    Cmd = New SqlCommand(StringaSql, Conn)
                                                                    Cmd.Transaction = Trans
                                                                    Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                                    Cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                                                    Cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                                                    Cmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                                                                    Cmd.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                                                    Cmd.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                                                    Cmd.Parameters.AddWithValue("@SIDPriorita", SIDPriorità)
                                                                    Lp = 8

                                                                    Try
                                                                        Reader = Cmd.ExecuteReader()
                                                                    Catch ex As Exception
                                                                        Err = True
                                                                        StringaErrore = "[" & EProcedura.ToString & " - " & Microsoft.VisualBasic.Right("0000" & Lp.ToString, 4) & "] - " & ex.Message
                                                                        Pipe.Send(StringaErrore.ToString)
                                                                    End Try
                                                                    If Not Err Then
                                                                        With Reader
                                                                            If .HasRows Then
                                                                                .Read()
                                                                                SIDGUID = .GetGuid(0)
                                                                            End If
                                                                        End With

                                                                        Reader.Close()
                                                                        Reader = Nothing

                                                                        ' The delete is attempted only when the
                                                                        ' authorization row exists; otherwise the call rolls
                                                                        ' back with -183 and nothing is removed.
                                                                        If SIDGUID <> GUID_NULLO Then

                                                                            'giugno 2012: codice in sperimentazione:

                                                                            '------------------------------
                                                                            'controllare chiamate in cui si usa Tipo Problema 3 che non seleziona fornitore e contratto su oggetto o singolo tecnico per apertura chiamata e rimuovere registro di tipo problema 3-fornitore-contratto-tipo priorità autorizzato
                                                                            '------------------------------

                                                                            StringaSql = "select count(*)"
                                                                            StringaSql = StringaSql & " from TipiProblema3"
                                                                            StringaSql = StringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                            StringaSql = StringaSql & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                            StringaSql = StringaSql & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                                                            StringaSql = StringaSql & "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                                                            StringaSql = StringaSql & "   and SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata = 0"
                                                                            StringaSql = StringaSql & "   and dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato(SIDOrganizzazione,"
                                                                            StringaSql = StringaSql & "             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                            StringaSql = StringaSql & "             SIDFornitoreSupportoPredefinitoAperturaChiamata,"
                                                                            StringaSql = StringaSql & "             SIDContrattoPredefinitoAperturaChiamata,"
                                                                            StringaSql = StringaSql & "             SIDPrioritàPredefinitoAperturaChiamata) = 1"
                                                                            ' Step 9 counts this problem type only if its
                                                                            ' default-selection switch is 0 and
                                                                            ' dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato
                                                                            ' returns 1 for its default supplier, contract and
                                                                            ' priority. A count(*) query always returns one row,
                                                                            ' so the value is always read here.
                                                                            Cmd = New SqlCommand(StringaSql, Conn)
                                                                            Cmd.Transaction = Trans
                                                                            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                                            Cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                                                            Cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                                                            Cmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                                                                            Lp = 9

                                                                            Try
                                                                                Reader = Cmd.ExecuteReader()
                                                                            Catch ex As Exception
                                                                                Err = True
                                                                                StringaErrore = "[" & EProcedura.ToString & " - " & Microsoft.VisualBasic.Right("0000" & Lp.ToString, 4) & "] - " & ex.Message
                                                                                Pipe.Send(StringaErrore.ToString)
                                                                            End Try
                                                                            If Not Err Then
                                                                                With Reader
                                                                                    If .HasRows Then
                                                                                        .Read()
                                                                                        ' The result is 0 or 1, since the filter matches on
                                                                                        ' the full key of the third-level problem type.
                                                                                        NumeroRighe = .GetInt32(0)
                                                                                    End If
                                                                                End With

                                                                                Reader.Close()
                                                                                Reader = Nothing

                                                                                ' Step 10 deletes by the same seven keys used at
                                                                                ' step 8, inside the open transaction, so the
                                                                                ' deletion can still be undone.
                                                                                StringaSql = "delete from TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati"
                                                                                StringaSql = StringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                                StringaSql = StringaSql & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                                StringaSql = StringaSql & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                                                                StringaSql = StringaSql & "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                                                                StringaSql = StringaSql & "   and SIDFornitore = @SIDFornitore"
                                                                                StringaSql = StringaSql & "   and SIDContratto = @SIDContratto"
                                                                                StringaSql = StringaSql & "   and SIDPriorità = @SIDPriorita"
                                                                                Cmd = New SqlCommand(StringaSql, Conn)
                                                                                Cmd.Transaction = Trans
                                                                                Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                                                Cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                                                                Cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                                                                Cmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                                                                                Cmd.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                                                                Cmd.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                                                                Cmd.Parameters.AddWithValue("@SIDPriorita", SIDPriorità)
                                                                                Lp = 10

                                                                                Try
                                                                                    Cmd.ExecuteNonQuery()
                                                                                Catch ex As Exception
                                                                                    Err = True
                                                                                    StringaErrore = "[" & EProcedura.ToString & " - " & Microsoft.VisualBasic.Right("0000" & Lp.ToString, 4) & "] - " & ex.Message
                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                End Try

                                                                                If Not Err Then
                                                                                    ' Step 11 runs the same count as step 9 again, now
                                                                                    ' that the authorization row is gone, so the
                                                                                    ' function sees the changed data within the
                                                                                    ' transaction.
                                                                                    StringaSql = "select count(*)"
                                                                                    StringaSql = StringaSql & " from TipiProblema3"
                                                                                    StringaSql = StringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                                    StringaSql = StringaSql & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                                                                    StringaSql = StringaSql & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                                                                    StringaSql = StringaSql & "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                                                                    StringaSql = StringaSql & "   and SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata = 0"
                                                                                    StringaSql = StringaSql & "   and dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato(SIDOrganizzazione,"
                                                                                    StringaSql = StringaSql & "             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                                    StringaSql = StringaSql & "             SIDFornitoreSupportoPredefinitoAperturaChiamata,"
                                                                                    StringaSql = StringaSql & "             SIDContrattoPredefinitoAperturaChiamata,"
                                                                                    StringaSql = StringaSql & "             SIDPrioritàPredefinitoAperturaChiamata) = 1"
                                                                                    Cmd = New SqlCommand(StringaSql, Conn)
                                                                                    Cmd.Transaction = Trans
                                                                                    Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                                                    Cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                                                                    Cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                                                                    Cmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                                                                                    Lp = 11

                                                                                    Try
                                                                                        Reader = Cmd.ExecuteReader()
                                                                                    Catch ex As Exception
                                                                                        Err = True
                                                                                        StringaErrore = "[" & EProcedura.ToString & " - " & Microsoft.VisualBasic.Right("0000" & Lp.ToString, 4) & "] - " & ex.Message
                                                                                        Pipe.Send(StringaErrore.ToString)
                                                                                    End Try
                                                                                    If Not Err Then
                                                                                        With Reader
                                                                                            If .HasRows Then
                                                                                                .Read()
                                                                                                ' A count(*) always returns one row, so this value
                                                                                                ' replaces the initial 0.
                                                                                                NumeroRigheEliminate = .GetInt32(0)
                                                                                            End If
                                                                                        End With

                                                                                        Reader.Close()
                                                                                        Reader = Nothing

                                                                                        ' Equal counts mean the delete did not change
                                                                                        ' whether this problem type's defaults are still
                                                                                        ' authorized. For example 0 before and 0 after
                                                                                        ' commits with 6, while 1 before and 0 after rolls
                                                                                        ' back with -389 and the row is kept.
                                                                                        If NumeroRighe = NumeroRigheEliminate Then
                                                                                            'tutto ok
                                                                                            Trans.Commit()
                                                                                            ' Success code; the only path that commits the
                                                                                            ' transaction.
                                                                                            Ritorno = 6
                                                                                        Else
                                                                                            ' The deleted row is restored by the rollback,
                                                                                            ' because the default combination of the problem
                                                                                            ' type depended on it.
                                                                                            Trans.Rollback()
                                                                                            Ritorno = -389
                                                                                        End If

                                                                                    Else
                                                                                        Trans.Rollback()
                                                                                        ' The recount at step 11 threw; its message has
                                                                                        ' already been sent through the pipe.
                                                                                        Ritorno = -1
                                                                                    End If

                                                                                Else
                                                                                    Trans.Rollback()
                                                                                    ' The delete at step 10 threw.
                                                                                    Ritorno = -1
                                                                                End If

                                                                            Else
                                                                                Trans.Rollback()
                                                                                ' The first count at step 9 threw.
                                                                                Ritorno = -1
                                                                            End If

                                                                        Else
                                                                            Trans.Rollback()
                                                                            'inserito codice errore IL CODICE [{1}%3] DELL'OGGETTO{2%23} NON CORRISPONDE ALL'ORGANIZZAZIONE [{3}]{0} corrente{1%24} 
                                                                            Ritorno = -183
                                                                        End If

                                                                    Else
                                                                        Trans.Rollback()
                                                                        ' The authorization lookup at step 8 threw.
                                                                        Ritorno = -1
                                                                    End If

                                                                Else
                                                                    Trans.Rollback()
                                                                    Ritorno = -49
                                                                End If

                                                            Else
                                                                Trans.Rollback()
                                                                ' The contract-priority lookup at step 7 threw.
                                                                Ritorno = -1
                                                            End If

                                                        Else
                                                            Trans.Rollback()
                                                            'inserito codice errore IL CODICE [{1}%3] DELL'OGGETTO{2%21} NON CORRISPONDE ALL'ORGANIZZAZIONE [{3}]{0} corrente{1%22} 
                                                            Ritorno = -181
                                                        End If
                                                    Else
                                                        Trans.Rollback()
                                                        ' The problem type lookup at step 6 threw.
                                                        Ritorno = -1
                                                    End If

                                                Else
                                                    Trans.Rollback()
                                                    'inserito errore
                                                    Ritorno = -7
                                                End If

                                            Else
                                                Trans.Rollback()
                                                ' The organization belongs to another server
                                                ' according to its non-blank HomeServer.
                                                Ritorno = -6
                                            End If

                                        Else
                                            Trans.Rollback()
                                            ' No organization row matched, or the key passed was
                                            ' GUID_NULLO.
                                            Ritorno = -5
                                        End If

                                    Else
                                        Trans.Rollback()
                                        ' The organization lookup at step 5 threw.
                                        Ritorno = -1
                                    End If

                                Else
                                    Trans.Rollback()
                                    'rev20101102: accodato codice errore
                                    Ritorno = -4
                                End If

                            Else
                                Trans.Rollback()
                                ' The Configurazione read at step 4 threw.
                                Ritorno = -1
                            End If

                        Else
                            Trans.Rollback()
                            ' The output of LX001 did not match the value derived from the year.
                            Ritorno = -3
                        End If

                    Else
                        Trans.Rollback()
                        ' The call to LX001 at step 3 threw.
                        Ritorno = -1
                    End If

                Else
                    Trans.Rollback()
                    ' Building the LX001 command at step 2 threw.
                    Ritorno = -1
                End If

            Else
                Trans.Rollback()
                ' The first query for the server name and login SID threw.
                Ritorno = -1
            End If

        Catch ex As Exception
            ' Catches what the inner blocks do not, such as the conversions at 145 and 167. The
            ' text carries a fixed "0000" followed by "LP:" and the last step marker, for example
            ' "[<procedure name> - 0000 - LP: 0004] - <message>".
            StringaErrore = "[" & EProcedura.ToString & " - 0000 - LP: " & Microsoft.VisualBasic.Right("0000" & Lp.ToString, 4) & "] - " & ex.Message
            Pipe.Send(StringaErrore.ToString)
            ' Closes any reader left open so that the rollback that follows can run on this
            ' connection.
            If Not Reader Is Nothing AndAlso Not Reader.IsClosed Then Reader.Close()
            ' Trans is Nothing if the failure happened before BeginTransaction, for example while
            ' opening the connection.
            If Not Trans Is Nothing Then
                Trans.Rollback()
            End If
            ' Any exception that reaches this point is reported to the caller as -1.
            Ritorno = -1
        Finally
            ' Runs on every exit, including the early Exit Sub for the rights check, where Conn is
            ' still Nothing and nothing is closed.
            If Not Conn Is Nothing Then
                Conn.Close()
            End If
        End Try

    End Sub

End Class

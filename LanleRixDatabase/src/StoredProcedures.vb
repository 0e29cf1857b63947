' Implements two SQL Server CLR stored procedures, each changing one configuration setting inside
' a single transaction opened on the caller's context connection. Both follow the same chain. They
' may return early with code 23. Otherwise they call stored procedure LX001 with two values
' derived from today's day and month plus their own TipoProcedura value, and continue only if its
' output equals a value derived from the current year. They then read
' Configurazione.InAggiornamento and apply the change only when it is false, committing on success
' and rolling back on every other path. Results return through the Ritorno and StringaErrore
' output parameters, and error text is also sent to the client through SqlContext.Pipe.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures
    ''' <summary>
    ''' Shared by both procedures: the day, month and year values exchanged with LX001 are each the
    ''' date part times this multiplier, reduced modulo one of the divisors below.
    ''' </summary>
    Private Shared ReadOnly MOLTIPLICATORE As Integer
    Private Shared ReadOnly DIVISORE1 As Integer
    Private Shared ReadOnly DIVISORE2 As Integer
    ''' <summary>
    ''' Divisor used only for the year-based value that LX001's output must match; DIVISORE1 and
    ''' DIVISORE2 serve the day and month inputs.
    ''' </summary>
    Private Shared ReadOnly DIVISORECORRETTO As Integer
#Region "Implementazione delle stored procedures dichiarate in questo file"
    ''' <summary>
    ''' Sets Configurazione.DimensioneMassimaAllegato. If the table is empty, it first inserts a
    ''' default row. Ritorno is 23 for the rights probe and 2 on commit. It is -3 when the LX001
    ''' output does not match and -4 when InAggiornamento is true. It is -1 for any failed step.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPImpostaDimensioneMassimaAllegato _
    ( _
        <Out()> ByRef Ritorno As SqlInt32 _
        , _
        <Out()> ByRef StringaErrore As SqlString _
        , _
        ByVal SwTestaDirittiEsecuzione As SqlBoolean _
        , _
        ByVal DimensioneMassimaAllegato As SqlInt16 _
    )
        ' Used both as the prefix of every error message and as the @I_P03 value passed to LX001,
        ' so each procedure identifies itself differently.
        Const TipoProc As TipoProcedura = TipoProcedura.SPImpostaDimensioneMassimaAllegato
        Dim SwTransazioneInterrotta As Boolean
        Dim TransazioneLocale As SqlTransaction
        Dim cmd As SqlCommand = Nothing
        Dim cnn As SqlConnection
        Dim Adesso As DateTime
        Dim LabelParam As SqlParameter
        Dim LastProvided As SqlParameter
        Dim GenerationProvided As SqlParameter
        Dim RowCount As Integer
        Dim SwInAggiornamento As Boolean
        Dim NomeParam As String
        Dim OperatorSID() As Byte
        Dim OperatorComputer As String
        Dim rdr As SqlDataReader = Nothing
        Dim sql As String
        ' The pipe sends each error text to the calling client as a message, in addition to
        ' returning it in StringaErrore.
        Dim pipe As SqlPipe = SqlContext.Pipe()
        Dim LastProviderOutput As SqlParameter
        Dim ValoreProviderOutput As Integer
        ' Records the step reached, so error messages show where the failure happened; 0 means the
        ' failure came before any database step.
        Dim LastParagraph As Short = 0
        '
        SwInAggiornamento = True
        RowCount = 0
        ' Pre-sized buffer that is replaced by the SID read at step 3, or by the fixed fallback
        ' there.
        OperatorSID = New Byte(85) {}
        OperatorComputer = ""
        '
        Try
            '
            If SwTestaDirittiEsecuzione = True Then
                ' When the caller only tests execution rights, no connection is opened and nothing
                ' changes; the Finally block still runs with cnn still Nothing.
                StringaErrore = ""
                Ritorno = 23
                Exit Sub
            End If
            '
            Adesso = DateTime.Now
            ' Clamps the requested size into 0..1024 before it is stored; for example 2000 becomes
            ' 1024 and -5 becomes 0.
            If DimensioneMassimaAllegato > 1024S Then
                DimensioneMassimaAllegato = 1024S
            End If
            If DimensioneMassimaAllegato < 0S Then
                DimensioneMassimaAllegato = 0S
            End If
            ' Both inputs for LX001 are computed once from the same Adesso, so the year check at
            ' step 5 uses the same instant even across midnight.
            Dim cp1 As Integer = (DatePart(DateInterval.Day, Adesso) * MOLTIPLICATORE) Mod DIVISORE1
            Dim cp2 As Integer = (DatePart(DateInterval.Month, Adesso) * MOLTIPLICATORE) Mod DIVISORE2
            '
            cnn = New SqlConnection("context connection=true")
            cnn.Open()
            TransazioneLocale = cnn.BeginTransaction()
            '
            sql = "select count(*) from Configurazione"
            cmd = New SqlCommand(sql, cnn)
            cmd.Transaction = TransazioneLocale
            '
            LastParagraph = 1
            Try
                rdr = cmd.ExecuteReader()
            Catch ex As Exception
                SwTransazioneInterrotta = True
                ' Step messages look like "[SPImpostaDimensioneMassimaAllegato - 0001] - text":
                ' Right("0000" & 1, 4) pads the step number to four digits.
                StringaErrore = "[" & TipoProc.ToString() & " - " & Right("0000" & LastParagraph.ToString, 4) & "] - " & ex.Message
                pipe.Send(StringaErrore.ToString)
            End Try
            If Not SwTransazioneInterrotta Then
                With rdr
                    If .HasRows Then
                        .Read()
                        RowCount = .GetInt32(0)
                    End If
                    .Close()
                End With
                '
                If RowCount = 0 Then
                    ' The default row has InAggiornamento = 0, so the guard at step 6 passes and
                    ' the later update overwrites the default size of 20 within the same
                    ' transaction.
                    sql = "insert into Configurazione (EmulazioneDemo, InAggiornamento, DimensioneMassimaAllegato,"
                    sql &= "   DataInizioAggiornamento, OperatoreAggiornamento, ComputerEsecuzioneAggiornamento, DataCreazione)"
                    sql &= "   values (3, 0, 20, { ts '1753-01-01 00:00:00' }, 0x0, '', getdate())"
                    cmd = New SqlCommand(sql, cnn)
                    cmd.Transaction = TransazioneLocale
                    '
                    LastParagraph = 2
                    Try
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        SwTransazioneInterrotta = True
                        StringaErrore = "[" & TipoProc.ToString() & " - " & Right("0000" & LastParagraph.ToString, 4) & "] - " & ex.Message
                        pipe.Send(StringaErrore.ToString)
                    End Try
                Else
                    SwTransazioneInterrotta = False
                End If
            End If
            '
            If Not SwTransazioneInterrotta Then
                ' Reads the server name and the SID of the original login in one round trip; the
                ' reader must be closed before the next command on the same connection.
                sql = "select @@servername, suser_sid(original_login())"
                cmd = New SqlCommand(sql, cnn)
                cmd.Transaction = TransazioneLocale
                '
                LastParagraph = 3
                Try
                    rdr = cmd.ExecuteReader()
                Catch ex As Exception
                    SwTransazioneInterrotta = True
                    StringaErrore = "[" & TipoProc.ToString() & " - " & Right("0000" & LastParagraph.ToString, 4) & "] - " & ex.Message
                    pipe.Send(StringaErrore.ToString)
                End Try
                '
                If Not SwTransazioneInterrotta Then
                    With rdr
                        If .HasRows Then
                            .Read()
                            ' The server name is trimmed and upper-cased.
                            OperatorComputer = UCase(Trim(.GetString(0)))
                            Try
                                ' A NULL SID arrives as DBNull, and the cast then throws, which
                                ' triggers the fallback below.
                                OperatorSID = DirectCast(.GetValue(1), Byte())
                            Catch ex As Exception
                                ' Falls back to a fixed binary SID built from a hex string.
                                OperatorSID = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
                            End Try
                        End If
                        .Close()
                    End With
                    '
                    LastParagraph = 4
                    Try
                        ' Creating the command is wrapped separately so a failure there is
                        ' reported as step 4 rather than by the outer handler.
                        cmd = New SqlCommand("LX001", cnn)
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Transaction = TransazioneLocale
                    Catch ex As Exception
                        SwTransazioneInterrotta = True
                        StringaErrore = "[" & TipoProc.ToString() & " - " & Right("0000" & LastParagraph.ToString, 4) & "] - " & ex.Message
                        pipe.Send(StringaErrore.ToString)
                    End Try
                    '
                    If Not SwTransazioneInterrotta Then
                        '
                        NomeParam = "@I_P01"
                        ' Parameter names and order must match LX001: three Int inputs (day value,
                        ' month value, procedure identifier) and one Int output.
                        GenerationProvided = cmd.Parameters.Add(NomeParam, SqlDbType.Int)
                        GenerationProvided.Value = cp1
                        GenerationProvided.Direction = ParameterDirection.Input
                        '
                        NomeParam = "@I_P02"
                        LastProvided = cmd.Parameters.Add(NomeParam, SqlDbType.Int)
                        LastProvided.Value = cp2
                        LastProvided.Direction = ParameterDirection.Input
                        '
                        NomeParam = "@I_P03"
                        LabelParam = cmd.Parameters.Add(NomeParam, SqlDbType.Int)
                        ' The enum constant is sent as its underlying integer.
                        LabelParam.Value = TipoProc
                        LabelParam.Direction = ParameterDirection.Input
                        '
                        NomeParam = "@O_P04"
                        LastProviderOutput = cmd.Parameters.Add(NomeParam, SqlDbType.Int)
                        LastProviderOutput.Direction = ParameterDirection.Output
                        '
                        LastParagraph = 5
                        Try
                            cmd.ExecuteNonQuery()
                        Catch ex As Exception
                            SwTransazioneInterrotta = True
                            StringaErrore = "[" & TipoProc.ToString() & " - " & Right("0000" & LastParagraph.ToString, 4) & "] - " & ex.Message
                            pipe.Send(StringaErrore.ToString)
                        End Try
                        If Not SwTransazioneInterrotta Then
                            '
                            ValoreProviderOutput = CInt(LastProviderOutput.Value)
                            ' Any mismatch with the year-derived value rolls back without touching
                            ' Configurazione and returns -3.
                            If ValoreProviderOutput = ((DatePart(DateInterval.Year, Adesso) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
                                '
                                sql = "select InAggiornamento from Configurazione"
                                cmd = New SqlCommand(sql, cnn)
                                cmd.Transaction = TransazioneLocale
                                '
                                LastParagraph = 6
                                Try
                                    rdr = cmd.ExecuteReader()
                                Catch ex As Exception
                                    SwTransazioneInterrotta = True
                                    StringaErrore = "[" & TipoProc.ToString() & " - " & Right("0000" & LastParagraph.ToString, 4) & "] - " & ex.Message
                                    pipe.Send(StringaErrore.ToString)
                                End Try
                                If Not SwTransazioneInterrotta Then
                                    With rdr
                                        If .HasRows Then
                                            .Read()
                                            ' A NULL InAggiornamento makes GetBoolean throw, which
                                            ' ends in the outer handler with Ritorno -1.
                                            SwInAggiornamento = .GetBoolean(0)
                                        Else
                                            ' With no row, the setting is treated as in update, so
                                            ' the procedure refuses to write.
                                            SwInAggiornamento = True
                                        End If
                                        .Close()
                                    End With
                                    If Not SwInAggiornamento Then
                                        '
                                        sql = "update Configurazione"
                                        sql &= " set DimensioneMassimaAllegato = @DimensioneMassimaAllegato"
                                        cmd = New SqlCommand(sql, cnn)
                                        cmd.Transaction = TransazioneLocale
                                        cmd.Parameters.Add("@DimensioneMassimaAllegato", SqlDbType.SmallInt).Value = DimensioneMassimaAllegato
                                        '
                                        LastParagraph = 7
                                        Try
                                            cmd.ExecuteNonQuery()
                                        Catch ex As Exception
                                            SwTransazioneInterrotta = True
                                            StringaErrore = "[" & TipoProc.ToString() & " - " & Right("0000" & LastParagraph.ToString, 4) & "] - " & ex.Message
                                            pipe.Send(StringaErrore.ToString)
                                        End Try
                                        If Not SwTransazioneInterrotta Then
                                            ' Commit happens only here, after every step has
                                            ' succeeded; every other branch below rolls back the
                                            ' whole transaction, including any default row
                                            ' inserted at step 2.
                                            TransazioneLocale.Commit()
                                            Ritorno = 2
                                        Else
                                            TransazioneLocale.Rollback()
                                            Ritorno = -1
                                        End If
                                    Else
                                        TransazioneLocale.Rollback()
                                        ' -4 means the configuration was marked as being updated,
                                        ' or no row was found.
                                        Ritorno = -4
                                    End If
                                Else
                                    TransazioneLocale.Rollback()
                                    Ritorno = -1
                                End If
                            Else
                                TransazioneLocale.Rollback()
                                ' -3 is returned only when LX001 ran but its output did not match.
                                Ritorno = -3
                            End If
                        Else
                            TransazioneLocale.Rollback()
                            Ritorno = -1
                        End If
                    Else
                        TransazioneLocale.Rollback()
                        Ritorno = -1
                    End If
                Else
                    TransazioneLocale.Rollback()
                    Ritorno = -1
                End If
            Else
                TransazioneLocale.Rollback()
                Ritorno = -1
            End If
        Catch ex As Exception
            ' The "0000 - LP:" prefix marks exceptions that escaped the per-step handlers, while
            ' still showing the last step reached.
            StringaErrore = "[" & TipoProc.ToString() & " - 0000 - LP: " & Right("0000" & LastParagraph.ToString, 4) & "] - " & ex.Message
            pipe.Send(StringaErrore.ToString)
            ' The reader is closed before rolling back, because an open reader would block further
            ' commands on the connection.
            If Not rdr Is Nothing AndAlso Not rdr.IsClosed Then rdr.Close()
            If TransazioneLocale IsNot Nothing Then
                TransazioneLocale.Rollback()
            End If
            Ritorno = -1
        Finally
            ' Disposing the context connection in Finally also runs for the early return with code
            ' 23, when cnn is still Nothing.
            If cnn IsNot Nothing Then
                cnn.Dispose()
            End If
        End Try
    End Sub
    '
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPImpostaPermissionSetAssembly _
    ( _
        <Out()> ByRef Ritorno As SqlInt32 _
        , _
        <Out()> ByRef StringaErrore As SqlString _
        , _
        ByVal SwTestaDirittiEsecuzione As SqlBoolean _
        , _
        ByVal PermissionSet As SqlByte _
    )
        ' Changes the permission set of assembly ZenviNor with ALTER ASSEMBLY inside a
        ' transaction. It uses the same probe, LX001 check and InAggiornamento guard as
        ' SPImpostaDimensioneMassimaAllegato, with the same Ritorno codes: 23, 2, -1, -3 and -4.
        Const TipoProc As TipoProcedura = TipoProcedura.SPImpostaPermissionSetAssembly
        ' Unlike the first procedure, this one never inserts a default Configurazione row, so an
        ' empty table yields Ritorno -4.
        Dim SwTransazioneInterrotta As Boolean
        Dim TransazioneLocale As SqlTransaction
        Dim cmd As SqlCommand = Nothing
        Dim cnn As SqlConnection
        Dim Adesso As DateTime
        Dim NomeOggetto As String
        Dim LabelParam As SqlParameter
        Dim LastProvided As SqlParameter
        Dim GenerationProvided As SqlParameter
        Dim SwInAggiornamento As Boolean
        Dim NomeParam As String = ""
        Dim rdr As SqlDataReader = Nothing
        Dim sql As String = ""
        Dim pipe As SqlPipe = SqlContext.Pipe()
        Dim LastProviderOutput As SqlParameter
        Dim ValoreProviderOutput As Integer
        Dim PermissionSetEffettivo As AssemblyPermissionSet
        ' Here step 1 is command creation, step 2 is the LX001 call, step 3 is the flag read and
        ' step 4 is ALTER ASSEMBLY.
        Dim LastParagraph As Short = 0
        '
        SwInAggiornamento = True
        NomeOggetto = ""
        Dim NomePermissionSet As String = ""
        '
        Try
            '
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 23
                Exit Sub
            End If
            '
            Adesso = DateTime.Now
            ' A NULL PermissionSet makes CByte throw, so it falls back to SAFE.
            Try
                PermissionSetEffettivo = CType(CByte(PermissionSet), AssemblyPermissionSet)
            Catch ex As Exception
                PermissionSetEffettivo = AssemblyPermissionSet.SAFE
            End Try
            ' Only three literals can reach the ALTER ASSEMBLY text; any other byte value maps to
            ' SAFE through Case Else.
            Select Case PermissionSetEffettivo
                Case AssemblyPermissionSet.SAFE : NomePermissionSet = "SAFE"
                Case AssemblyPermissionSet.EXTERNAL_ACCESS : NomePermissionSet = "EXTERNAL_ACCESS"
                Case AssemblyPermissionSet.UNSAFE : NomePermissionSet = "UNSAFE"
                Case Else : NomePermissionSet = "SAFE"
            End Select
            ' The same day/month derivation as in SPImpostaDimensioneMassimaAllegato; LX001
            ' receives a different @I_P03 because TipoProc differs.
            Dim cp1 As Integer = (DatePart(DateInterval.Day, Adesso) * MOLTIPLICATORE) Mod DIVISORE1
            Dim cp2 As Integer = (DatePart(DateInterval.Month, Adesso) * MOLTIPLICATORE) Mod DIVISORE2
            '
            cnn = New SqlConnection("context connection=true")
            cnn.Open()
            TransazioneLocale = cnn.BeginTransaction()
            '
            LastParagraph = 1
            ' The LX001 check comes first here, with no Configurazione probe and no
            ' server-name/SID read beforehand.
            Try
                cmd = New SqlCommand("LX001", cnn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Transaction = TransazioneLocale
            Catch ex As Exception
                SwTransazioneInterrotta = True
                StringaErrore = "[" & TipoProc.ToString() & " - " & Right("0000" & LastParagraph.ToString, 4) & "] - " & ex.Message
                pipe.Send(StringaErrore.ToString)
            End Try
            '
            If Not SwTransazioneInterrotta Then
                '
                NomeParam = "@I_P01"
                GenerationProvided = cmd.Parameters.Add(NomeParam, SqlDbType.Int)
                GenerationProvided.Value = cp1
                GenerationProvided.Direction = ParameterDirection.Input
                '
                NomeParam = "@I_P02"
                LastProvided = cmd.Parameters.Add(NomeParam, SqlDbType.Int)
                LastProvided.Value = cp2
                LastProvided.Direction = ParameterDirection.Input
                '
                NomeParam = "@I_P03"
                LabelParam = cmd.Parameters.Add(NomeParam, SqlDbType.Int)
                LabelParam.Value = TipoProc
                LabelParam.Direction = ParameterDirection.Input
                '
                NomeParam = "@O_P04"
                LastProviderOutput = cmd.Parameters.Add(NomeParam, SqlDbType.Int)
                LastProviderOutput.Direction = ParameterDirection.Output
                '
                LastParagraph = 2
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    SwTransazioneInterrotta = True
                    StringaErrore = "[" & TipoProc.ToString() & " - " & Right("0000" & LastParagraph.ToString, 4) & "] - " & ex.Message
                    pipe.Send(StringaErrore.ToString)
                End Try
                If Not SwTransazioneInterrotta Then
                    '
                    ValoreProviderOutput = CInt(LastProviderOutput.Value)
                    ' A mismatch returns -3, and the assembly is left unchanged.
                    If ValoreProviderOutput = ((DatePart(DateInterval.Year, Adesso) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
                        '
                        sql = "select InAggiornamento from Configurazione"
                        cmd = New SqlCommand(sql, cnn)
                        cmd.Transaction = TransazioneLocale
                        '
                        LastParagraph = 3
                        Try
                            rdr = cmd.ExecuteReader()
                        Catch ex As Exception
                            SwTransazioneInterrotta = True
                            StringaErrore = "[" & TipoProc.ToString() & " - " & Right("0000" & LastParagraph.ToString, 4) & "] - " & ex.Message
                            pipe.Send(StringaErrore.ToString)
                        End Try
                        If Not SwTransazioneInterrotta Then
                            With rdr
                                ' As in the first procedure, a missing row counts as in update and
                                ' blocks the change.
                                If .HasRows Then
                                    .Read()
                                    SwInAggiornamento = .GetBoolean(0)
                                Else
                                    SwInAggiornamento = True
                                End If
                                .Close()
                            End With
                            If Not SwInAggiornamento Then
                                '
                                sql = "alter assembly ZenviNor with permission_set = " & NomePermissionSet
                                cmd = New SqlCommand(sql, cnn)
                                cmd.Transaction = TransazioneLocale
                                '
                                LastParagraph = 4
                                Try
                                    cmd.ExecuteNonQuery()
                                Catch ex As Exception
                                    SwTransazioneInterrotta = True
                                    StringaErrore = "[" & TipoProc.ToString() & " - " & Right("0000" & LastParagraph.ToString, 4) & "] - " & ex.Message
                                    pipe.Send(StringaErrore.ToString)
                                End Try
                                '
                                If Not SwTransazioneInterrotta Then
                                    TransazioneLocale.Commit()
                                    Ritorno = 2
                                Else
                                    TransazioneLocale.Rollback()
                                    Ritorno = -1
                                End If
                            Else
                                TransazioneLocale.Rollback()
                                Ritorno = -4
                            End If
                        Else
                            TransazioneLocale.Rollback()
                            Ritorno = -1
                        End If
                    Else
                        TransazioneLocale.Rollback()
                        Ritorno = -3
                    End If
                Else
                    TransazioneLocale.Rollback()
                    Ritorno = -1
                End If
            Else
                TransazioneLocale.Rollback()
                Ritorno = -1
            End If
        Catch ex As Exception
            ' Same format as the first procedure's outer handler, so messages from both procedures
            ' can be parsed the same way.
            StringaErrore = "[" & TipoProc.ToString() & " - 0000 - LP: " & Right("0000" & LastParagraph.ToString, 4) & "] - " & ex.Message
            pipe.Send(StringaErrore.ToString)
            If Not rdr Is Nothing AndAlso Not rdr.IsClosed Then rdr.Close()
            If TransazioneLocale IsNot Nothing Then
                TransazioneLocale.Rollback()
            End If
            Ritorno = -1
        Finally
            ' Disposing the connection here runs on every exit path, including the early return
            ' for the rights probe.
            If cnn IsNot Nothing Then
                cnn.Dispose()
            End If
        End Try
    End Sub

#End Region
#Region "Helper functions e comandi accessori"

#End Region
End Class

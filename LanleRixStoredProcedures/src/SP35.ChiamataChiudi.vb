' Calls stored procedures whose names are resolved through Schema_internal, and every method
' follows the same path: open a connection, confirm in Sysobjects that the procedure exists under
' dbo, bind two output parameters and the input values, execute, then turn the returned code into
' success or failure. Nothing is returned. The outcome is left in the shared instance fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, whose flag and code
' each method resets at its start, so a caller must read them before the next call overwrites
' them. The _ASYNC methods start execution with BeginExecuteNonQuery and hand the wait to an SP
' helper, cancelling the command when that wait reports a timeout, while SPChiamataChiudi350
' blocks on ExecuteNonQuery. A positive return code from the procedure means success, and zero or
' a negative code means failure.
Imports System.Data.SqlClient

Partial Public Class SP35

    ''' <summary>
    ''' Binds the identifying values plus a workinfo text and a public flag to the procedure
    ''' registered under CodiceOggetto35.SPChiamataRimuoviDisapprovazione and runs it
    ''' asynchronously. When it fails before execution, ErroreFunzione_internal is True,
    ''' StringaErrore_internal holds the exception or resource message, and NumeroErrore_internal
    ''' stays 0. Only execution exceptions set it to 1001 and timeouts set it to -1002.
    ''' </summary>
    Friend Sub SPChiamataRimuoviDisapprovazione350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        Dim Connessione As SqlConnection
        Dim Cmd As SqlCommand
        Dim ErroreConnessione As Boolean
        Dim SP As SP
        Dim Result As System.IAsyncResult

        ' In this method the SP helper is used for just two things: the bounded wait after
        ' BeginExecuteNonQuery and the cancellation when that wait gives up.
        SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' The object name comes from the schema by code rather than being written here, and the
        ' same name feeds both the existence check and the stored procedure command.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataRimuoviDisapprovazione).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' Uses the StringaConnessioneAsincrona string rather than StringaConnessione, because the
        ' Begin/End execution pair below runs on this connection.
        Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch Errore As Exception
            ' A failed Open leaves NumeroErrore_internal at 0 and skips all the database work, and
            ' the final Else branch sets the failure flag.
            ErroreConnessione = True
            StringaErrore_internal = Errore.Message
        End Try
        If ErroreConnessione = False Then
            ' For an unknown name object_id yields NULL, so the query returns no rows and the
            ' method stops with a resource message instead of failing later at execution time.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Cmd = New SqlCommand(StringaSQL_internal, Connessione)
            ' The name goes in as a parameter, wrapped as [dbo].[name], so a name resolved to X is
            ' looked up as [dbo].[X] in the dbo schema only.
            Cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = Cmd.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Any row at all counts as found, and the row contents are never read.
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the stored procedure runs on this same
                    ' connection, because SqlClient allows only one open reader per connection
                    ' unless multiple active result sets are enabled.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    ' A fresh command replaces the check query, and with
                    ' CommandType.StoredProcedure its text is only the procedure name, with every
                    ' value passed through named parameters.
                    Cmd = New SqlCommand(NomeComando_internal, Connessione)
                    Cmd.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Errore.Message
                End Try
                If ErroreFunzione_internal = False Then
                    '// Parametro di ritorno della Stored Procedure (ErroreFunzione di esecuzione)
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' @Ritorno is added with Output direction, not ReturnValue, so the procedure
                    ' has to declare and assign it as an OUTPUT parameter, and its value becomes
                    ' NumeroErrore_internal after execution.
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '// Parametro output della Stored Procedure (stringa di ErroreFunzione SQL)
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size before execution
                    ' or SqlClient rejects the command, and 4000 is the largest fixed NVarChar
                    ' length.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Boolean arguments map to Bit, so True is sent as 1 and False as 0.
                    Cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A Short argument matches SmallInt exactly, so every value the caller can
                    ' pass fits the parameter without conversion.
                    Cmd.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A TestoWorkinfo of Nothing is sent as an empty string. VarChar without a
                    ' Size lets the length follow the trimmed value.
                    Cmd.Parameters(NomeParametroSQL_internal).Value = If(TestoWorkinfo, "").Trim

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' BeginExecuteNonQuery returns without waiting, and Result is the handle
                        ' shared by the wait, EndExecuteNonQuery and the cancellation. An
                        ' exception thrown while starting the call is recorded with code 1001.
                        Result = Cmd.BeginExecuteNonQuery
                    Catch Errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Errore.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        ' The wait is bounded by AsyncQueryTimeOut_internal and polled every
                        ' SleepThreadTimeOut_internal, and it returns False when that limit is
                        ' passed. In that case the call is cancelled and the connection is
                        ' closed below.
                        If SP.AttendiRitardoQueryAsincrona(Result, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then
                            Try
                                ' EndExecuteNonQuery collects the outcome, and errors raised by
                                ' the procedure surface here, also as 1001. The output parameters
                                ' are only filled once this call has completed, so they must not
                                ' be read before it.
                                Cmd.EndExecuteNonQuery(Result)
                            Catch Errore As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = Errore.Message
                            End Try
                            If ErroreFunzione_internal = False Then
                                '// Valorizzo l'ErroreFunzione "NumeroErrore"
                                Try
                                    ' If the output value cannot be converted to Integer, -1 is
                                    ' stored with the conversion message, but the @StringaErrore
                                    ' read below then replaces that message.
                                    NumeroErrore_internal = CInt(Cmd.Parameters("@Ritorno").Value)
                                Catch Errore As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = Errore.Message
                                End Try
                                '// Valorizzo l'ErroreFunzione "StringaErrore"
                                Try
                                    ' If this read throws, the text becomes empty, which also
                                    ' discards any message set by the @Ritorno catch above.
                                    StringaErrore_internal = CStr(Cmd.Parameters("@StringaErrore").Value)
                                Catch Errore As Exception
                                    StringaErrore_internal = ""
                                End Try
                                ' Worked cases: a return of 3 is success and the procedure's own
                                ' text is kept. A return of 0 or -5 is failure, and the text is
                                ' replaced by StringaDescrizioneErrore35 for that code cast to
                                ' CodiciErrore35. A return of -1 or -2 is failure that keeps the
                                ' text already read.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                    End If
                                End If
                            End If
                        Else
                            SP.AnnullaQueryAsincrona(Cmd, Result)
                            ErroreFunzione_internal = True
                            ' -1002 differs from 1001, so a caller can tell a timeout apart from
                            ' an exception thrown by the execution calls.
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            ' The connection is closed here on every path that got past Open, including the early
            ' exits from the existence check and the timeout branch.
            Connessione.Close()
        Else
            ' Reached only when Open threw, and the exception message is already in
            ' StringaErrore_internal.
            ErroreFunzione_internal = True
        End If
    End Sub
    ''' <summary>
    ''' Blocking form of the close call. It uses the same existence check and parameters as the
    ''' _ASYNC overload, with three solution type identifiers and solution notes as extra inputs,
    ''' and runs them through ExecuteNonQuery. The wait is therefore governed by the command's
    ''' CommandTimeout, which is left at its default here, and no -1002 outcome exists.
    ''' </summary>
    Friend Sub SPChiamataChiudi350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoSoluzione1 As System.Guid, ByVal SIDTipoSoluzione2 As System.Guid, ByVal SIDTipoSoluzione3 As System.Guid, ByVal NoteSoluzione As String)
        Dim Connessione As SqlConnection
        Dim Cmd As SqlCommand
        Dim ErroreConnessione As Boolean

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataChiudi).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' Uses StringaConnessione instead of StringaConnessioneAsincrona, because nothing in this
        ' method goes through Begin/End calls.
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore_internal = Errore.Message
        End Try
        If ErroreConnessione = False Then
            ' Same existence check as in the asynchronous methods, which stops with the resource
            ' message when the procedure is missing from dbo.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Cmd = New SqlCommand(StringaSQL_internal, Connessione)
            Cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = Cmd.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the procedure command runs on the same
                    ' connection.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    Cmd = New SqlCommand(NomeComando_internal, Connessione)
                    Cmd.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Errore.Message
                End Try
                If ErroreFunzione_internal = False Then
                    '// Parametro di ritorno della Stored Procedure (ErroreFunzione di esecuzione)
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' The two output parameters come first and are read back by name after
                    ' execution, so their names must match the procedure's OUTPUT declarations.
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '// Parametro output della Stored Procedure (stringa di ErroreFunzione SQL)
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@SIDTipoSoluzione1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Guid arguments cannot be Nothing, so each of the three solution slots is
                    ' always sent with a value and never as NULL.
                    Cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione1

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@SIDTipoSoluzione2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione2

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@SIDTipoSoluzione3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione3

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@NoteSoluzione"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A NoteSoluzione of Nothing is sent as an empty string.
                    Cmd.Parameters(NomeParametroSQL_internal).Value = If(NoteSoluzione, "").Trim

                    Try
                        ' Blocks until the procedure finishes, and a server error or a command
                        ' timeout raises an exception that is recorded as 1001.
                        Cmd.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Errore.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        '// Valorizzo l'ErroreFunzione "NumeroErrore"
                        Try
                            ' A conversion failure gives -1, which both marks failure and stops
                            ' the description lookup below from replacing the text.
                            NumeroErrore_internal = CInt(Cmd.Parameters("@Ritorno").Value)
                        Catch Errore As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Errore.Message
                        End Try
                        '// Valorizzo l'ErroreFunzione "StringaErrore"
                        Try
                            StringaErrore_internal = CStr(Cmd.Parameters("@StringaErrore").Value)
                        Catch Errore As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Any positive return is success, and zero or a negative return is
                        ' failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Unlike the _ASYNC methods, this lookup sits outside the failure branch,
                        ' so success codes also have their procedure text replaced. For example, a
                        ' return of 3 leaves ErroreFunzione_internal False but
                        ' StringaErrore_internal set to the description for code 3, while only -1
                        ' and -2 keep the text read from @StringaErrore.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' Closed on every path that got past Open.
            Connessione.Close()
        Else
            ' Only a failed Open leads here, and NumeroErrore_internal stays 0.
            ErroreFunzione_internal = True
        End If
    End Sub
    ''' <summary>
    ''' Polled asynchronous form of the close call. It takes the same inputs as SPChiamataChiudi350
    ''' but runs through BeginExecuteNonQuery and SP.AttendiRitardoQueryAsincrona, and, as in the
    ''' disapproval method, the error description is looked up only for non-positive codes.
    ''' </summary>
    Friend Overloads Sub SPChiamataChiudi350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoSoluzione1 As System.Guid, ByVal SIDTipoSoluzione2 As System.Guid, ByVal SIDTipoSoluzione3 As System.Guid, ByVal NoteSoluzione As String)
        Dim Connessione As SqlConnection
        Dim Cmd As SqlCommand
        Dim ErroreConnessione As Boolean
        Dim SP As SP
        Dim Result As System.IAsyncResult

        ' A new helper is built on each call, and only its wait and cancellation are used below.
        SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataChiudi).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' The asynchronous connection string is needed because the command is started with
        ' BeginExecuteNonQuery.
        Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore_internal = Errore.Message
        End Try
        If ErroreConnessione = False Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Cmd = New SqlCommand(StringaSQL_internal, Connessione)
            ' The procedure name is checked as [dbo].[name] before any parameters are bound.
            Cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = Cmd.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader frees the connection for the stored procedure command.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                Try
                    Cmd = New SqlCommand(NomeComando_internal, Connessione)
                    Cmd.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Errore.Message
                End Try
                If ErroreFunzione_internal = False Then
                    '// Parametro di ritorno della Stored Procedure (ErroreFunzione di esecuzione)
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' The initial value 0 is replaced after execution by whatever the procedure
                    ' assigns.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '// Parametro output della Stored Procedure (stringa di ErroreFunzione SQL)
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Without this Size the output string parameter would fail validation when
                    ' execution starts.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@SIDTipoSoluzione1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione1

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@SIDTipoSoluzione2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione2

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@SIDTipoSoluzione3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoSoluzione3

                    '// Parametro di ingresso della Stored Procedure
                    NomeParametroSQL_internal = "@NoteSoluzione"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A NoteSoluzione of Nothing is sent as an empty string.
                    Cmd.Parameters(NomeParametroSQL_internal).Value = If(NoteSoluzione, "").Trim

                    Try
                        ' The command starts here and the method keeps control, so the result has
                        ' to be collected through Result later.
                        Result = Cmd.BeginExecuteNonQuery
                    Catch Errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Errore.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        ' On True the outcome is collected with EndExecuteNonQuery, and on False
                        ' the Else branch cancels through the helper instead of ending the call.
                        If SP.AttendiRitardoQueryAsincrona(Result, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then
                            Try
                                ' Errors raised inside the procedure appear only at this call, so
                                ' they are recorded as 1001 just like errors from starting the
                                ' command.
                                Cmd.EndExecuteNonQuery(Result)
                            Catch Errore As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = Errore.Message
                            End Try
                            If ErroreFunzione_internal = False Then
                                '// Valorizzo l'ErroreFunzione "NumeroErrore"
                                Try
                                    ' The output values are meaningful only after
                                    ' EndExecuteNonQuery has succeeded, which is why this read is
                                    ' nested under that check.
                                    NumeroErrore_internal = CInt(Cmd.Parameters("@Ritorno").Value)
                                Catch Errore As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = Errore.Message
                                End Try
                                '// Valorizzo l'ErroreFunzione "StringaErrore"
                                Try
                                    ' This read runs even after a failed @Ritorno conversion, so
                                    ' its text replaces the conversion message.
                                    StringaErrore_internal = CStr(Cmd.Parameters("@StringaErrore").Value)
                                Catch Errore As Exception
                                    StringaErrore_internal = ""
                                End Try
                                ' As in the disapproval method, a positive code keeps the
                                ' procedure's text unchanged, and only non-positive codes other
                                ' than -1 and -2 get the CodiciErrore35 description.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                    End If
                                End If
                            End If
                        Else
                            ' Cancelling is done before the connection is closed below, because
                            ' the command is still tied to this connection.
                            SP.AnnullaQueryAsincrona(Cmd, Result)
                            ErroreFunzione_internal = True
                            ' -1002 marks a result abandoned at AsyncQueryTimeOut_internal.
                            ' The call is cancelled on this path.
                            NumeroErrore_internal = -1002
                            ' The message comes from the resources, so its wording is the same for
                            ' every timed-out procedure.
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            ' Closed on every path after a successful Open, including after a timeout.
            Connessione.Close()
        Else
            ' Only a failed Open reaches this branch, and its exception message is already stored.
            ErroreFunzione_internal = True
        End If
    End Sub

End Class

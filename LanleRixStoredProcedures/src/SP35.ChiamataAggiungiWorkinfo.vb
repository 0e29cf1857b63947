' Runs two stored procedures, looked up through CodiceOggetto35 codes, against a named server and
' database, in one synchronous and two asynchronous methods that follow the same sequence. Each
' method resolves the procedure name from Schema_internal, resets the error fields, opens a
' connection, checks Sysobjects for the name under dbo, binds two output parameters and seven
' inputs, executes, and turns the @Ritorno output into a success flag. None of the methods returns
' a value: results are left in ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, which the caller reads afterwards and which each new call overwrites.
' The asynchronous methods start the command with BeginExecuteNonQuery, wait through
' AttendiRitardoQueryAsincrona, and cancel it with code -1002 when that wait returns False.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.FunzioniComuni35

Partial Public Class SP35

#Region " Dichiarazione variabili e metodi "

#End Region

#Region " Chiamata "

    Friend Sub SPChiamataAggiungiWorkinfo350_ASYNC(ByVal NomeServer As String,
                                                   ByVal NomeDataBase As String,
                                                   ByVal SwTestaDirittiEsecuzione As Boolean,
                                                   ByVal SIDOrganizzazione As Guid,
                                                   ByVal SIDTipoChiamata As Guid,
                                                   ByVal AnnoRiferimento As Short,
                                                   ByVal NumeroChiamata As Integer,
                                                   ByVal TestoWorkInfo As String,
                                                   ByVal SwPublic As Boolean)

        ' Its AttendiRitardoQueryAsincrona and AnnullaQueryAsincrona calls decide, after
        ' BeginExecuteNonQuery, whether to finish the command or cancel it; it is built from
        ' ConnectionTimeOut_internal.
        Dim CfgRitardoQueryAsincrona As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean
        ' Holds the handle returned by BeginExecuteNonQuery, which must be passed back to the wait
        ' call, to EndExecuteNonQuery and to the cancel call.
        Dim IAsyncResult As IAsyncResult

        ' The name comes from the schema table, so the existence check, the execution and the
        ' error-text lookup all use the same string.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataAggiungiWorkinfo).NomeOggetto

        ' Reset before any work so that a failure left by an earlier call on this instance does
        ' not carry over; StringaErrore_internal is not cleared here, but every later path assigns
        ' it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Uses the asynchronous connection string builder, paired with the BeginExecuteNonQuery
        ' call below; the synchronous method uses StringaConnessione instead.
        ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        Try
            ' A failed Open is only recorded in the local flag; the final Else then sets
            ' ErroreFunzione_internal, while NumeroErrore_internal stays 0.
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreConnessione Then
            'verifica la presenza della stored procedure
            'se non è prevista allora viene restituito un messaggio di errore 
            StringaSQL_internal = "Select * from Sysobjects"
            ' The procedure name is sent as the parameter @NomeComando and joined inside T-SQL
            ' into the argument of object_id, so it never becomes part of the command text; an
            ' unknown name makes object_id return NULL and the query return no rows.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeComando", NomeComando_internal)
            Try
                ' The reader is kept in the shared field TabellaSQL_internal, which the HasRows
                ' test below reads.
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Any returned row counts as "procedure present" and resets the error fields
                    ' to success; an empty result stops the call with the resource message and no
                    ' number.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, since a SqlConnection without multiple active result sets allows
                    ' only one open reader at a time.
                    .Close()
                End With
            End If

            'esegue la stored procedure: 
            If Not ErroreFunzione_internal Then

                Try
                    ' The second command reuses the variable and the open connection; with
                    ' CommandType.StoredProcedure the name is executed directly and parameters are
                    ' matched by name.
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    'inizializza parametri in ingresso
                    '----------------------------------
                    NomeParametroSQL_internal = "@Ritorno"
                    ' @Ritorno is declared as an ordinary Output parameter, not as ReturnValue, so
                    ' the procedure must declare an output parameter with that name; the 0
                    ' assigned here is only a placeholder.
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size so SqlClient
                    ' reserves room for the returned text; 4000 is the largest fixed NVarChar
                    ' length.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' From here each input's value is assigned through a lookup by name in the
                    ' collection, which reaches the same object just stored in
                    ' ParametroSQL_internal.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    ' The text is bound as non-Unicode VarChar with no explicit Size, so its
                    ' length follows the string passed in, unlike @StringaErrore which is
                    ' NVarChar.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' BeginExecuteNonQuery only starts execution and returns at once; an
                        ' exception raised while starting is recorded with code 1001.
                        IAsyncResult = ComandoSQL.BeginExecuteNonQuery
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' Although 1001 is positive, it marks failure here: it is set only
                        ' together with ErroreFunzione_internal = True, so the positive-code test
                        ' below is never reached on this path.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        ' When this returns False, the call is cancelled and the
                        ' routine reports -1002. Output parameters are read only on the True path.
                        If CfgRitardoQueryAsincrona.AttendiRitardoQueryAsincrona(IAsyncResult, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then

                            Try
                                ' EndExecuteNonQuery takes the same handle and rethrows any error
                                ' the server raised during execution, recorded again as 1001;
                                ' output parameter values are read only after it completes.
                                ComandoSQL.EndExecuteNonQuery(IAsyncResult)
                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try

                            If Not ErroreFunzione_internal Then

                                'legge il valore di ritorno
                                Try
                                    ' The Object value is converted to Integer implicitly; a
                                    ' DBNull or non-numeric value throws and is recorded as -1.
                                    NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                                Catch ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = ex.Message
                                End Try

                                Try
                                    ' The procedure's own message replaces whatever text was
                                    ' there; a DBNull value makes the conversion throw and leaves
                                    ' an empty string.
                                    StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                                Catch ex As Exception
                                    StringaErrore_internal = ""
                                End Try

                                ' Worked cases: @Ritorno 5 gives success with the procedure's
                                ' message; 0 or -3 gives failure with text from
                                ' StringaDescrizioneErrore35; -1 or -2 gives failure and keeps the
                                ' @StringaErrore text.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If
                                End If

                            End If
                        Else
                            ' The cancel call receives both the command and the handle; -1002 is
                            ' set directly, so StringaDescrizioneErrore35 is not consulted and the
                            ' message is the timeout resource text.
                            CfgRitardoQueryAsincrona.AnnullaQueryAsincrona(ComandoSQL, IAsyncResult)
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If

                    End If

                End If

            End If

            ' Reached after every outcome once Open has succeeded, including a missing procedure,
            ' an execution error and a timeout.
            ConnessioneSQL.Close()

        Else

            ' Connection failure: the message is the exception text from Open and
            ' NumeroErrore_internal remains 0.
            ErroreFunzione_internal = True

        End If

    End Sub

#End Region

#Region " Chiamata "

    ''' <summary>
    ''' Synchronous method for the procedure registered under
    ''' CodiceOggetto35.SPChiamataMiaAggiungiWorkinfo; ExecuteNonQuery blocks until the procedure
    ''' ends, limited only by the command's own CommandTimeout, which is never set here and so keeps
    ''' the SqlCommand default of 30 seconds.
    ''' </summary>
    Friend Sub SPChiamataMiaAggiungiWorkinfo350(ByVal NomeServer As String, _
                                     ByVal NomeDataBase As String, _
                                     ByVal SwTestaDirittiEsecuzione As Boolean, _
                                     ByVal SIDOrganizzazione As Guid, _
                                     ByVal SIDTipoChiamata As Guid, _
                                     ByVal AnnoRiferimento As Short, _
                                     ByVal NumeroChiamata As Integer, _
                                     ByVal TestoWorkInfo As String, _
                                     ByVal SwPublic As Boolean)

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean

        ' Same code as the last method, so this method and that one run the same procedure; the
        ' first method uses a different code.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaAggiungiWorkinfo).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Plain connection string, since no Begin/End call is made on this connection.
        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreConnessione Then
            'verifica la presenza della stored procedure
            'se non è prevista allora viene restituito un messaggio di errore 
            StringaSQL_internal = "Select * from Sysobjects"
            ' Same existence check as in the first method: the name travels as a parameter and no
            ' row means the procedure is absent.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeComando", NomeComando_internal)
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed before the stored procedure command runs on this connection, for the
                    ' single-open-reader rule.
                    .Close()
                End With
            End If

            'esegue la stored procedure: 
            If Not ErroreFunzione_internal Then

                Try
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    'inizializza parametri in ingresso
                    '----------------------------------
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Placeholder only; the value read later is whatever the procedure assigns to
                    ' its @Ritorno output.
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Size must be set for the returned message to come back; 4000 characters is
                    ' the limit kept here.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' VarChar with no Size: the length is taken from the TestoWorkInfo string.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' Blocks the calling thread; a server error and a command timeout both
                        ' surface as exceptions and are recorded as 1001.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        'legge il valore di ritorno
                        Try
                            ' An unconvertible value such as DBNull throws and is recorded as -1,
                            ' which keeps the procedure's message below.
                            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            ' An empty string is the fallback when the output cannot be converted
                            ' to String.
                            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Sign test: only a positive @Ritorno counts as success.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' In this method the lookup comes after the sign test, so every code
                        ' except -1 and -2, positive ones included, takes its message from
                        ' StringaDescrizioneErrore35; @Ritorno 5 gives ErroreFunzione_internal
                        ' False with StringaErrore_internal set to
                        ' StringaDescrizioneErrore35(name, 5).
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If

            End If

            ' Closed on every outcome once Open has succeeded.
            ConnessioneSQL.Close()

        Else

            ' Open failed: the message comes from the exception and the number stays 0.
            ErroreFunzione_internal = True

        End If

    End Sub

#End Region

#Region " Chiamata "

    ''' <summary>
    ''' Asynchronous counterpart of the synchronous method for the same procedure, following the
    ''' steps and error codes of the first method, including the timeout cancel with -1002.
    ''' </summary>
    Friend Sub SPChiamataMiaAggiungiWorkinfo350_ASYNC(ByVal NomeServer As String,
                                                      ByVal NomeDataBase As String,
                                                      ByVal SwTestaDirittiEsecuzione As Boolean,
                                                      ByVal SIDOrganizzazione As Guid,
                                                      ByVal SIDTipoChiamata As Guid,
                                                      ByVal AnnoRiferimento As Short,
                                                      ByVal NumeroChiamata As Integer,
                                                      ByVal TestoWorkInfo As String,
                                                      ByVal SwPublic As Boolean)

        ' Provides the wait and cancel calls that bound how long the started command may run
        ' before it is cancelled.
        Dim CfgRitardoQueryAsincrona As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean
        Dim IAsyncResult As IAsyncResult

        ' Resolves the same procedure name as the synchronous method, so the two differ only in
        ' how execution is awaited.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaAggiungiWorkinfo).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Asynchronous connection string, paired with BeginExecuteNonQuery as in the first method.
        ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreConnessione Then
            'verifica la presenza della stored procedure
            'se non è prevista allora viene restituito un messaggio di errore 
            StringaSQL_internal = "Select * from Sysobjects"
            ' Existence check by name under dbo; the procedure name is bound as a parameter, not
            ' inserted into the text.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeComando", NomeComando_internal)
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Must close before the next command uses the connection.
                    .Close()
                End With
            End If

            'esegue la stored procedure: 
            If Not ErroreFunzione_internal Then

                Try
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    'inizializza parametri in ingresso
                    '----------------------------------
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' Output parameter @Ritorno carries the procedure's result code; positive
                    ' means success.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Room for up to 4000 characters of returned message.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Bound as VarChar with its length taken from the string.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' Starts execution without waiting; a failure at start is recorded as
                        ' 1001.
                        IAsyncResult = ComandoSQL.BeginExecuteNonQuery
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        ' When this returns False, the call is cancelled and -1002 is
                        ' reported.
                        If CfgRitardoQueryAsincrona.AttendiRitardoQueryAsincrona(IAsyncResult, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then

                            Try
                                ' Completes the started command and rethrows server errors as
                                ' 1001; outputs are read only after this.
                                ComandoSQL.EndExecuteNonQuery(IAsyncResult)
                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try

                            If Not ErroreFunzione_internal Then

                                'legge il valore di ritorno
                                Try
                                    ' Implicit conversion to Integer; DBNull or a bad value gives
                                    ' -1.
                                    NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                                Catch ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = ex.Message
                                End Try

                                Try
                                    StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                                Catch ex As Exception
                                    StringaErrore_internal = ""
                                End Try

                                ' Positive code means success; zero and negatives are failures,
                                ' with the text replaced by StringaDescrizioneErrore35 except for
                                ' -1 and -2.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If
                                End If

                            End If
                        Else
                            ' Timeout path: command and handle go to the cancel call, then the
                            ' fixed code -1002 and the resource message are set.
                            CfgRitardoQueryAsincrona.AnnullaQueryAsincrona(ComandoSQL, IAsyncResult)
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If

                    End If

                End If

            End If

            ' Closed after every outcome once Open has succeeded.
            ConnessioneSQL.Close()

        Else

            ' Open failed: error flag set, text from the exception, number still 0.
            ErroreFunzione_internal = True

        End If

    End Sub

#End Region

End Class

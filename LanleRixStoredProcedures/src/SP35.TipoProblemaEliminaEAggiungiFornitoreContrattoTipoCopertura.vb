' Runs four stored procedures on SQL Server, one per method, and reports each outcome through
' shared instance fields of SP35 instead of return values. Two of the procedures delete
' TipoProblema entries, and two add a Fornitore, Contratto and Copertura combination to a
' TipoProblema. Each method takes the same steps: it resolves the procedure name through
' Schema_internal and opens a connection. It then confirms in Sysobjects that the procedure
' exists, binds output and input parameters, executes, and maps the returned code to a message
' with StringaDescrizioneErrore35. Callers must read ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal right after a call, because the next call on
' the same instance overwrites them.
Imports System.Data.SqlClient

Partial Public Class SP35

    ''' <summary>
    ''' Calls the level-2 TipoProblema delete procedure with the organization and the two
    ''' TipoProblema identifiers. It returns nothing, so on return ErroreFunzione_internal is True
    ''' for any failure and NumeroErrore_internal holds the procedure's code.
    ''' </summary>
    Friend Sub SPTipoProblema2Elimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid)

        ' The resolved name is used three times: for the Sysobjects check, as the command text,
        ' and as the key for StringaDescrizioneErrore35. Changing the code here changes all three
        ' together.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2Elimina).NomeOggetto
        ' Resets the shared result fields so that a previous call's outcome cannot show through.
        ' If the method stops before execution, NumeroErrore_internal stays 0.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim SQLCnn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            SQLCnn.Open()
        Catch ex As Exception
            ' When the open fails, the method exits at once with only the exception message. There
            ' is no open connection to close, and NumeroErrore_internal is still 0.
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        ' Checks that the procedure exists in this database before calling it, so that a database
        ' without it gets a clear message instead of a SQL error.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"
        Dim SQLCmd As SqlCommand = New SqlCommand(StringaSQL_internal, SQLCnn)
        ' object_id resolves the dbo-qualified, bracketed name, and the name is passed as a
        ' parameter rather than joined into the query text.
        SQLCmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = SQLCmd.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' One row means the object exists. No rows means the database lacks the procedure,
                ' and the resource message is reported while NumeroErrore_internal stays 0.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader has to be closed here, because the same connection runs the stored
                ' procedure next and cannot have two active readers.
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then
            Try
                ' Replaces the existence-check command with one that names the procedure and runs
                ' it as CommandType.StoredProcedure.
                SQLCmd = New SqlCommand(NomeComando_internal, SQLCnn)
                SQLCmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' @Ritorno is an output integer that starts at 0. The procedure writes its status
                ' code into it, and a positive code means success.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A variable-length NVarChar output parameter needs an explicit Size, otherwise
                ' SqlClient rejects the command. 4000 is the cap on the message text the procedure
                ' can send back.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output
                ' With a stored-procedure command, SqlClient binds parameters by name, so each
                ' name must match the procedure's declaration exactly.
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                NomeParametroSQL_internal = "@SIDTipoProblema2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

                Try
                    ' Any SQL or connection exception during execution is turned into code 1001
                    ' with the exception message. The output parameters are then never read.
                    SQLCmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    ' On this path the StringaDescrizioneErrore35 lookup below does not run, so
                    ' the caller sees the raw exception text with 1001.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' Converts the output value to the integer field. If the conversion fails,
                        ' for example on a DBNull value, the code becomes -1.
                        NumeroErrore_internal = SQLCmd.Parameters("@Ritorno").Value
                    Catch Ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = Ex.Message
                    End Try

                    Try
                        ' Overwrites any message set just above with the procedure's own
                        ' @StringaErrore text. If reading it fails, the message becomes empty.
                        StringaErrore_internal = SQLCmd.Parameters("@StringaErrore").Value
                    Catch Ex As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' Only a strictly positive code counts as success. Zero and negative codes set
                    ' ErroreFunzione_internal to True.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' Codes -1 and -2 keep the text from @StringaErrore, and every other code is
                    ' replaced by its description. For example, a returned 0 gives
                    ' ErroreFunzione_internal = True and a message from
                    ' StringaDescrizioneErrore35(name, 0), while a -2 keeps the procedure's own
                    ' text.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If

            End If



        End If

        ' Reached on every path after a successful open, including the existence-check and
        ' execution failures, so the connection is always released here.
        SQLCnn.Close()

    End Sub

    ''' <summary>
    ''' Works like the level-2 delete but targets the level-3 entry, so it passes SIDTipoProblema3
    ''' in addition to the first two identifiers.
    ''' </summary>
    Friend Sub SPTipoProblema3Elimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)

        ' Resolves the level-3 delete procedure name. That name also keys the error descriptions
        ' used below.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3Elimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim SQLCnn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            SQLCnn.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"
        Dim SQLCmd As SqlCommand = New SqlCommand(StringaSQL_internal, SQLCnn)
        ' This is the same existence check as the other methods, so a database without this
        ' procedure reports the version resource message.
        SQLCmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = SQLCmd.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' The reader's row presence decides whether the procedure may be called. Either
                ' way, the reader is closed below before the connection runs anything else.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then
            Try
                ' The command text is the bare procedure name from the schema, so it is resolved
                ' in the connection's default schema, while the check above used dbo explicitly.
                SQLCmd = New SqlCommand(NomeComando_internal, SQLCnn)
                SQLCmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The message output buffer has the same 4000-character size as in the other
                ' methods, so long procedure messages are cut to that length.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                NomeParametroSQL_internal = "@SIDTipoProblema2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2
                ' @SIDTipoProblema3 is the only parameter this method has beyond those of the
                ' level-2 delete.
                NomeParametroSQL_internal = "@SIDTipoProblema3"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

                Try
                    ' An execution failure records 1001 and the exception text, and the status
                    ' interpretation block is skipped.
                    SQLCmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' If the conversion fails, the code is -1. Combined with the message read
                        ' below, the caller then gets the procedure's @StringaErrore text with
                        ' code -1.
                        NumeroErrore_internal = SQLCmd.Parameters("@Ritorno").Value
                    Catch Ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = Ex.Message
                    End Try

                    Try
                        StringaErrore_internal = SQLCmd.Parameters("@StringaErrore").Value
                    Catch Ex As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' Positive codes mean success. For example, 1 clears ErroreFunzione_internal,
                    ' while 0 or -5 set it.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' The message is replaced with the mapped description for every code except -1
                    ' and -2, including positive success codes.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If

            End If

        End If

        ' Closes the connection for all outcomes reached after the open succeeded.
        SQLCnn.Close()

    End Sub

    ''' <summary>
    ''' Adds a Fornitore, Contratto and Copertura combination as authorized for a level-1
    ''' TipoProblema within the organization. It uses the same check, execute and status-mapping
    ''' steps as the delete methods.
    ''' </summary>
    Friend Sub SPTipoProblema1AggiungiFornitoreContrattoTipoCoperturaAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid)

        ' The schema code selects the level-1 add procedure, whose name also keys its error
        ' descriptions.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1AggiungiFornitoreContrattoTipoCoperturaAutorizzato).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim SQLCnn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            SQLCnn.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"
        Dim SQLCmd As SqlCommand = New SqlCommand(StringaSQL_internal, SQLCnn)
        ' Checks that the procedure exists before it is invoked. Databases without it get the
        ' version resource message and no execution.
        SQLCmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = SQLCmd.ExecuteReader()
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
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed before the stored procedure command uses the connection.
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then
            Try
                SQLCmd = New SqlCommand(NomeComando_internal, SQLCnn)
                SQLCmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' The two output parameters, @Ritorno and @StringaErrore, are declared first and
                ' then the inputs. Binding is by name, so this order is not what the procedure
                ' matches on.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                ' These three identifiers make up the combination being added. The procedure
                ' receives them alongside the organization and the level-1 TipoProblema.
                NomeParametroSQL_internal = "@SIDFornitore"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SIDFornitore
                NomeParametroSQL_internal = "@SIDContratto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SIDContratto
                NomeParametroSQL_internal = "@SIDCopertura"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SIDCopertura

                Try
                    ' An exception from the procedure, for example a constraint violation raised
                    ' as a SQL error, ends up as code 1001 with its message.
                    SQLCmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' If @Ritorno cannot be converted to an integer, the code becomes -1 and
                        ' the exception text is kept only until the next read replaces it.
                        NumeroErrore_internal = SQLCmd.Parameters("@Ritorno").Value
                    Catch Ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = Ex.Message
                    End Try

                    Try
                        StringaErrore_internal = SQLCmd.Parameters("@StringaErrore").Value
                    Catch Ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Any code above zero is success, and zero or below marks the call as failed
                    ' for the caller.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' Except for -1 and -2, the message shown to the caller comes from
                    ' StringaDescrizioneErrore35 for this procedure name and code, not from
                    ' @StringaErrore.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If

                End If

            End If

        End If

        ' Releases the connection once the call has finished, whatever its outcome after a
        ' successful open.
        SQLCnn.Close()

    End Sub

    ''' <summary>
    ''' Adds the same Fornitore, Contratto and Copertura combination at the level-2 TipoProblema, so
    ''' it also needs SIDTipoProblema1 and SIDTipoProblema2 to identify the target.
    ''' </summary>
    Friend Sub SPTipoProblema2AggiungiFornitoreContrattoTipoCoperturaAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIdFornitore As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid)

        ' Resolves the level-2 add procedure from the schema. It is a different code from the
        ' level-1 add, so it has its own error description set.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2AggiungiFornitoreContrattoTipoCoperturaAutorizzato).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim SQLCnn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            SQLCnn.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"
        Dim SQLCmd As SqlCommand = New SqlCommand(StringaSQL_internal, SQLCnn)
        ' This is the same Sysobjects lookup as the other methods, using the dbo-qualified name of
        ' this procedure.
        SQLCmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = SQLCmd.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' With no matching row, ErroreFunzione_internal is set and the stored procedure is
                ' never called.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then
            Try
                SQLCmd = New SqlCommand(NomeComando_internal, SQLCnn)
                SQLCmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' @Ritorno is declared with an initial 0 and an Output direction, so the value
                ' read after execution is whatever the procedure last assigned.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDTipoProblema1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                NomeParametroSQL_internal = "@SIDTipoProblema2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2
                ' The argument SIdFornitore is bound to the parameter @SIDFornitore, so the
                ' parameter name, not the argument's spelling, has to match the procedure.
                NomeParametroSQL_internal = "@SIDFornitore"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SIdFornitore
                NomeParametroSQL_internal = "@SIDContratto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SIDContratto
                NomeParametroSQL_internal = "@SIDCopertura"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = SQLCmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                SQLCmd.Parameters(NomeParametroSQL_internal).Value = SIDCopertura

                Try
                    ' A failure here records 1001 and the raw exception message, and the output
                    ' parameters are left unread.
                    SQLCmd.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' Reads the status code. A conversion failure yields -1, which later keeps
                        ' the @StringaErrore text instead of a mapped description.
                        NumeroErrore_internal = SQLCmd.Parameters("@Ritorno").Value
                    Catch Ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = Ex.Message
                    End Try

                    Try
                        ' The procedure's message replaces any earlier text. If it cannot be read,
                        ' the message becomes empty.
                        StringaErrore_internal = SQLCmd.Parameters("@StringaErrore").Value
                    Catch Ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Success requires a strictly positive status, and anything else flags the
                    ' call as failed.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' For codes other than -1 and -2, the message is looked up by procedure name
                    ' and code. For example, status 3 gives success plus the description for code
                    ' 3.
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If

                End If

            End If

        End If

        ' Closes the connection after the existence check and execution have both finished or been
        ' skipped.
        SQLCnn.Close()

    End Sub


End Class

' Calls three stored procedures that each take a ticket key (organization, call type, reference
' year, number), work-info text and a public flag, one asynchronously with a timeout and two
' synchronously. Each method resolves the procedure name from Schema_internal, opens its own
' connection, confirms through sysobjects that the object exists in dbo, then binds @Ritorno and
' @StringaErrore as outputs followed by the inputs. A positive @Ritorno is success; zero or
' negative is failure, with the message either kept from the procedure or looked up through
' StringaDescrizioneErrore35. Results come back only through ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, fields of SP35 that every call overwrites, so
' a caller reads them before the next call.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.CostantiComuniDAL
Imports LanleRix.StoredProcedures.Schema35
Imports LanleRix.StoredProcedures.FunzioniComuni35

Partial Public Class SP35

#Region "Variabili"

#End Region

#Region "Stored Procedures"
    Friend Sub SPChiamataMiaRiapri350_ASYNC(
                 ByVal NomeServer As String,
                 ByVal NomeDataBase As String,
                 ByVal SwTestaDirittiEsecuzione As Boolean,
                 ByVal SIDOrganizzazione As Guid,
                 ByVal SIDTipoChiamata As Guid,
                 ByVal AnnoRiferimento As Short,
                 ByVal NumeroChiamata As Integer,
                 ByVal SwIgnoraScadenzaTempo As Boolean,
                 ByVal TestoWorkinfo As String,
                 ByVal SwPublic As Boolean
                 )

        Dim Conn As SqlConnection
        Dim Comm As SqlCommand
        ' Stays False unless Open throws; it decides whether any database work runs and whether
        ' the connection is closed at the end.
        Dim NonConnesso As Boolean
        ' Handle returned by BeginExecuteNonQuery; the wait, EndExecuteNonQuery and the cancel all
        ' need this same handle.
        Dim IAsync As IAsyncResult
        ' A new helper is created on each call and released when the method returns.
        Dim smo As SP

        ' Created with the connection timeout, and used only to wait for the asynchronous
        ' command.
        smo = New SP(ConnectionTimeOut_internal)
        ' Schema_internal must be set before the call. The code SPChiamataMiaRiapri is mapped to
        ' the database object name, and both the existence check and the command text use that
        ' name.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaRiapri).NomeOggetto
        ' StringaErrore_internal is not reset here. It is set later on every path, by the
        ' check, the exception handlers or the procedure.
        ErroreFunzione_internal = False
        ' With ErroreFunzione_internal True, a code of 0 marks a failure before the procedure ran:
        ' the Open, the existence check or the command creation.
        NumeroErrore_internal = 0

        ' The async variant uses its own connection string builder, which the other variants
        ' do not use.
        Conn = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try
            ' Opening is attempted once, with no retry, and a failure skips every query below.
            Conn.Open()
        Catch ex As Exception
            NonConnesso = True
            StringaErrore_internal = ex.Message
        End Try

        ' Everything in this block uses the one connection opened above, first for the check and
        ' then for the procedure.
        If Not NonConnesso Then

            StringaSQL_internal = "Select * from Sysobjects"
            ' The name is sent as a parameter and quoted, so only the dbo schema is searched.
            ' For a name X the lookup is object_id('[dbo].[X]').
            StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"

            ' AddWithValue infers NVarChar from the String, so QUOTENAME receives the name as
            ' Unicode text and escapes any closing bracket in it rather than letting it end the
            ' identifier.
            Comm = New SqlCommand(StringaSQL_internal, Conn)
            Comm.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)
            Try
                ' The reader is kept in the shared TabellaSQL_internal field. Only HasRows is
                ' consulted, so the columns that Select * returns do not matter.
                TabellaSQL_internal = Comm.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' The check matches on id alone, so an object of any type with that name in
                    ' dbo satisfies it.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ' Clearing here drops any earlier message, so from this point on
                        ' StringaErrore_internal reflects only this call.
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' A missing procedure leaves NumeroErrore_internal at 0, so callers
                        ' tell it apart only by the message.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the procedure runs on the same
                    ' connection, since a connection without MARS allows only one open reader.
                    .Close()
                End With


            End If

            ' Reached only when the check found the object; a missing procedure goes straight to
            ' the Close below with the resource message.
            If Not ErroreFunzione_internal Then

                Try
                    ' Comm is replaced by a command whose text is just the procedure name. It runs
                    ' on the same connection now that the reader is closed.
                    Comm = New SqlCommand(NomeComando_internal, Conn)
                    Comm.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                ' Parameters are bound only once the command exists. Binding is by name for a
                ' stored procedure, so the output pair being added first does not change the call.
                If Not ErroreFunzione_internal Then

                    ' @Ritorno carries the outcome code, and every success or failure decision
                    ' after execution is taken from it.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' @Ritorno is an OUTPUT parameter, not the RETURN value, so the procedure
                    ' must declare it as OUTPUT.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size, or
                    ' ExecuteNonQuery rejects it. Messages longer than 4000 characters come
                    ' back truncated.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The collection indexer returns the same parameter object that Add just
                    ' returned, so ParametroSQL_internal and this lookup are interchangeable.
                    Comm.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Guid is a value type, so this argument can never be Nothing and a GUID value
                    ' is always sent.
                    Comm.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comm.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Short maps directly to SmallInt, so the year is limited to the range
                    ' -32768 through 32767.
                    Comm.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Int matches Integer exactly, so any NumeroChiamata value is passed without
                    ' conversion.
                    Comm.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@SwIgnoraScadenzaTempo"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Only this asynchronous method binds @SwIgnoraScadenzaTempo; the two
                    ' synchronous methods below do not send it.
                    Comm.Parameters(NomeParametroSQL_internal).Value = SwIgnoraScadenzaTempo

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A Nothing value is not DBNull.Value. ADO.NET sends the parameter as not
                    ' supplied, so the procedure's default applies or the call fails.
                    Comm.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comm.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' BeginExecuteNonQuery returns at once with a handle. Failures in starting
                        ' the call land in this Catch, while errors raised by the procedure
                        ' surface later from EndExecuteNonQuery.
                        IAsync = Comm.BeginExecuteNonQuery
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' 1001 is positive but never reaches the @Ritorno > 0 test, so it is
                        ' an error only because ErroreFunzione_internal is set here. Routing
                        ' it through that test would turn it into a success.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        ' The helper waits on IAsync using AsyncQueryTimeOut_internal and
                        ' SleepThreadTimeOut_internal. True leads to collecting the results, and
                        ' False leads to cancelling the call.
                        If smo.AttendiRitardoQueryAsincrona(IAsync, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then
                            Try
                                ' EndExecuteNonQuery completes the call and fills the output
                                ' parameters, so @Ritorno and @StringaErrore are read only after
                                ' it returns without error.
                                Comm.EndExecuteNonQuery(IAsync)
                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try

                            If Not ErroreFunzione_internal Then

                                Try
                                    ' The Object value is converted implicitly to Integer. A
                                    ' DBNull there throws, which maps to -1.
                                    NumeroErrore_internal = Comm.Parameters("@Ritorno").Value
                                Catch ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = ex.Message
                                End Try

                                Try
                                    ' Both branches assign the message, so the text of a
                                    ' failed @Ritorno read above is always overwritten here. A
                                    ' DBNull value fails the String conversion and leaves "".
                                    StringaErrore_internal = Comm.Parameters("@StringaErrore").Value
                                Catch ex As Exception
                                    StringaErrore_internal = ""
                                End Try

                                ' Only a positive @Ritorno counts as success. Zero and
                                ' negative values are errors, and their text is looked up from
                                ' the code unless the code is -1 or -2, in which case the
                                ' procedure's own @StringaErrore is kept.
                                If NumeroErrore_internal > 0 Then
                                    ' Example: @Ritorno 3 counts as success and keeps the
                                    ' procedure's @StringaErrore text unchanged. The synchronous
                                    ' methods instead replace that text with the looked-up
                                    ' description.
                                    ErroreFunzione_internal = False
                                Else
                                    ' Example: @Ritorno 0 marks failure, and the message becomes
                                    ' the description for code 0. @Ritorno -2 also marks failure,
                                    ' but the procedure's own text is kept.
                                    ErroreFunzione_internal = True
                                    ' And evaluates both sides. This is harmless here because
                                    ' the comparisons have no side effects.
                                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                        ' The description is chosen by both procedure name and
                                        ' code, so the same number can produce different text for
                                        ' each procedure.
                                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If
                                End If
                            End If
                        Else
                            ' The cancel receives both the command and its handle and runs before
                            ' the timeout status is recorded. EndExecuteNonQuery is not called on
                            ' this path.
                            smo.AnnullaQueryAsincrona(Comm, IAsync)
                            ' A False result from the wait is reported as a timeout with
                            ' -1002. The call is cancelled on this path.
                            ErroreFunzione_internal = True
                            ' A caller recognizes a timeout by -1002 together with the timeout
                            ' resource message.
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            ' Every failure inside this block is caught, so control always reaches this Close
            ' once the connection has opened.
            Conn.Close()
        Else
            ' A failed Open leaves NumeroErrore_internal at 0 and StringaErrore_internal
            ' holding the exception message.
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Reopens a ticket created by the current user, running the procedure synchronously.
    ''' Outcome codes match the async variant except that there is no timeout code.
    ''' </summary>
    Friend Sub SPReopenATicketCreatedByMe350(
                 ByVal NomeServer As String,
                 ByVal NomeDataBase As String,
                 ByVal SwTestaDirittiEsecuzione As Boolean,
                 ByVal SIDOrganizzazione As Guid,
                 ByVal SIDTipoChiamata As Guid,
                 ByVal AnnoRiferimento As Short,
                 ByVal NumeroChiamata As Integer,
                 ByVal TestoWorkinfo As String,
                 ByVal SwPublic As Boolean
                 )

        Dim Conn As SqlConnection
        Dim Comm As SqlCommand
        Dim NonConnesso As Boolean

        ' The object code SPReopenATicketCreatedByMe selects this procedure, and it runs on the
        ' calling thread with no wait helper.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPReopenATicketCreatedByMe).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The ordinary connection builder is used, since no asynchronous operation is started on
        ' this connection.
        Conn = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Conn.Open()
        Catch ex As Exception
            NonConnesso = True
            StringaErrore_internal = ex.Message
        End Try

        If Not NonConnesso Then

            ' The name is passed as a parameter, so a name containing quotes or brackets cannot
            ' change the text of this query.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"

            Comm = New SqlCommand(StringaSQL_internal, Conn)
            Comm.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)
            Try
                ' Any exception here leaves NumeroErrore_internal at 0 and stops the method before
                ' the procedure is called.
                TabellaSQL_internal = Comm.ExecuteReader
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
                    ' Closing the reader is required before ExecuteNonQuery below can use Conn.
                    .Close()
                End With


            End If

            If Not ErroreFunzione_internal Then

                Try
                    Comm = New SqlCommand(NomeComando_internal, Conn)
                    Comm.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' The output pair is declared first and read back after execution; every other
                    ' parameter here is input only.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comm.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comm.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comm.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' AnnoRiferimento is a Short, so it fits SmallInt with no range check needed
                    ' here.
                    Comm.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comm.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A Nothing value is not DBNull.Value. ADO.NET sends the parameter as not
                    ' supplied, so the procedure's default applies or the call fails.
                    Comm.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comm.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' ExecuteNonQuery blocks until the procedure ends. CommandTimeout is left
                        ' unset, so the call gives up after the default 30 seconds, and that
                        ' timeout arrives here as code 1001, not -1002.
                        Comm.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        Try
                            ' Read only after a clean execution. The catch maps an unreadable
                            ' value to -1, which also skips the description lookup below.
                            NumeroErrore_internal = Comm.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            ' This overwrites any message set by the @Ritorno catch, so for -1 the
                            ' final text is the procedure's @StringaErrore, or empty if that
                            ' cannot be read.
                            StringaErrore_internal = Comm.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ' Example: @Ritorno 0 or -5 sets the error flag, and because neither
                            ' value is -1 or -2, the message is looked up below.
                            ErroreFunzione_internal = True
                        End If

                        ' This runs after both outcomes, so on success too the procedure's
                        ' @StringaErrore is replaced by the looked-up description. In the
                        ' async variant the lookup happens only on failure.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            ' Example: @Ritorno 4 is a success whose message becomes the
                            ' description for this procedure and code 4. @Ritorno -2 is a failure
                            ' that keeps the procedure's own text.
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If
                End If
            End If
            ' This Close is reached on every path once Open has succeeded, because each failing
            ' step inside the block is wrapped in Try and only skips the later steps.
            Conn.Close()
        Else
            ' The connection never opened, so there is nothing to close; the message is the one
            ' from the Open exception.
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Reopens a ticket where the current user is the contact. Outcome codes and message
    ''' handling are the same as in SPReopenATicketCreatedByMe350.
    ''' </summary>
    Friend Sub SPReopenATicketWhereWelteRiaTheContact350(
                 ByVal NomeServer As String,
                 ByVal NomeDataBase As String,
                 ByVal SwTestaDirittiEsecuzione As Boolean,
                 ByVal SIDOrganizzazione As Guid,
                 ByVal SIDTipoChiamata As Guid,
                 ByVal AnnoRiferimento As Short,
                 ByVal NumeroChiamata As Integer,
                 ByVal TestoWorkinfo As String,
                 ByVal SwPublic As Boolean
                 )

        Dim Conn As SqlConnection
        Dim Comm As SqlCommand
        Dim NonConnesso As Boolean

        ' Only this object code differs from the method above. Parameters, outcome codes and
        ' message rules are the same.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPReopenATicketWhereWelteRiaTheContact).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Conn = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Conn.Open()
        Catch ex As Exception
            NonConnesso = True
            StringaErrore_internal = ex.Message
        End Try

        If Not NonConnesso Then

            ' The lookup again limits the search to dbo, so a procedure with the same name under
            ' another schema is not found.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"

            Comm = New SqlCommand(StringaSQL_internal, Conn)
            Comm.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)
            Try
                TabellaSQL_internal = Comm.ExecuteReader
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
                    .Close()
                End With


            End If

            If Not ErroreFunzione_internal Then

                Try
                    ' The command text is the name resolved from Schema_internal, so the existence
                    ' check and the execution refer to the same object.
                    Comm = New SqlCommand(NomeComando_internal, Conn)
                    Comm.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comm.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comm.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comm.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comm.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comm.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A Nothing value is not DBNull.Value. ADO.NET sends the parameter as not
                    ' supplied, so the procedure's default applies or the call fails.
                    Comm.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comm.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' There is no asynchronous path here and so no -1002 code; a timeout
                        ' surfaces as 1001 with the exception text.
                        Comm.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        Try
                            ' Example: when the procedure returns 7, this reads 7 and the call
                            ' counts as success; a DBNull value yields -1 through the catch.
                            NumeroErrore_internal = Comm.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            StringaErrore_internal = Comm.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ' The failure branch only sets the flag. The message decision below
                            ' applies to success and failure alike.
                            ErroreFunzione_internal = True
                        End If

                        ' This runs after both outcomes, so on success too the procedure's
                        ' @StringaErrore is replaced by the looked-up description. In the
                        ' async variant the lookup happens only on failure.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            ' Code 0 counts as failure and still reaches this lookup, since only
                            ' -1 and -2 are excluded.
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            Conn.Close()
        Else
            ' As in the other methods, the flag is set, NumeroErrore_internal stays 0 and the
            ' message comes from Open.
            ErroreFunzione_internal = True
        End If

    End Sub

#End Region

End Class

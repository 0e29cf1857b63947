' Calls a hardware create-or-modify stored procedure and reports the outcome through members
' shared by the partial class rather than through return values. Both methods follow the same
' path: they open a connection and look up the procedure name in sysobjects, bailing out with a
' "not available for this version" message if it is absent. Otherwise they bind every input as a
' typed parameter, run the procedure and translate the integer in @Ritorno into ErroreFunzione,
' NumeroErrore and StringaErrore. The first method runs asynchronously with a wait-and-cancel
' timeout and a wider parameter set; the second runs synchronously and maps the codes itself.
Imports System.Data.SqlClient

Partial Public Class SP30

    '*******************************************************************************
    ' SPBrariDexHardwareCreaOModifica303.SQL
    '*******************************************************************************
    Friend Sub SPBrariDexHardwareCreaOModifica303_ASYNC( _
        ByVal Server As String, _
        ByVal DataBase As String, _
        ByVal SIDOrganizzazioneLimite As System.Guid, _
        ByVal SwCreaMacchineNuoveInCarico As Boolean, _
        ByVal LimiteMacchineNuoveInCarico As Integer, _
        ByVal DominioWorkGroupLimite As String, _
        ByVal TipoAggiornamento As TipoAggiornamento, _
        ByVal NomeNetBIOS As String, _
        ByVal DataUltimaLogin As Date, _
        ByVal LoginUtente As String, _
        ByVal NomeUtente As String, _
        ByVal DominioWorkgroup As String, _
        ByVal NomeSistemaOperativo As String, _
        ByVal VersioneSistemaOperativo As String, _
        ByVal ServicePackSistemaOperativo As String, _
        ByVal LinguaSistemaOperativo As String, _
        ByVal RAM As Long, _
        ByVal NumeroCPU As Int16, _
        ByVal NumeroCore As Int16, _
        ByVal NumeroVCPU As Int16, _
        ByVal TipoCPU As String, _
        ByVal VelocitàCPU As Int16, _
        ByVal IndirizzoMAC As String, _
        ByVal IndirizzoIPv4 As String, _
        ByVal IndirizzoIPv6 As String, _
        ByVal VersioneBIOS As String, _
        ByVal DataBIOS As Date, _
        ByVal Matricola As String, _
        ByVal SerialNumber As String, _
        ByVal UUID As System.Guid, _
        ByVal DescrizioneProduttoreRilevata As String, _
        ByVal DescrizioneModelloRilevata As String)
        ' Asynchronous variant. The caller must read ErroreFunzione, NumeroErrore and
        ' StringaErrore after it returns, because they are class members that the next call on
        ' this instance overwrites. Failures before execution leave NumeroErrore at 0, except a
        ' failed BeginExecuteNonQuery, which sets -101. A wait that runs past its limit sets
        ' -1002, and a failed EndExecuteNonQuery sets 1001. After a completed run, NumeroErrore
        ' holds whatever @Ritorno returned. The helper SP is built with ConnectionTimeOut here,
        ' but it is used only to wait on and cancel the asynchronous call.
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        ' Handle returned by BeginExecuteNonQuery. The same handle is passed to the wait helper
        ' and then to either EndExecuteNonQuery or the cancel helper.
        Dim Result As IAsyncResult
        ' Records only a failure to open the connection. This keeps it apart from ErroreFunzione,
        ' which the later steps reuse for their own failures.
        Dim SmoError As Boolean
        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand

        ' The procedure name comes from the schema catalogue by code, not from a literal. The
        ' sysobjects lookup and the command text below both depend on this value.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPBrariDexHardwareCreaOModifica).NomeOggetto
        ' Reset at entry so that a result left by an earlier call on the same instance cannot leak
        ' into this one.
        ErroreFunzione = False
        NumeroErrore = 0
        ' Uses the asynchronous connection string builder, because BeginExecuteNonQuery further
        ' down needs a connection that supports asynchronous calls.
        ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
        Try
            ' If Open throws, the exception text goes to StringaErrore and nothing else is
            ' attempted. The else branch at the end then marks the call as failed.
            ConnessioneSQL.Open()
        Catch ex As Exception
            SmoError = True
            StringaErrore = ex.Message
        End Try
        If Not SmoError Then
            '
            ' Creo la stringa di ricerca
            '
            StringaSQL = "Select * from Sysobjects"
            ' object_id returns NULL for a name that does not exist, so the query returns no rows
            ' instead of raising an error. The empty result is how a missing procedure is detected
            ' below.
            StringaSQL += " where id = object_id(@NomeOggetto)"
            '
            ' Creo la tabella
            '
            ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            ' The name is wrapped as [dbo].[name] so that object_id resolves it in the dbo schema
            ' even if it contains characters that would need quoting. It is passed as a parameter
            ' rather than concatenated into the SQL text.
            ComandoSQL.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                ' The reader is stored in the shared TabellaSQL member. A failure here skips the
                ' existence check and all later steps, but the connection is still closed at the
                ' end.
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' Any row means the procedure exists in this database. No rows means the
                    ' database is an older schema without it, reported with the localized
                    ' "procedure not available for this version" text.
                    If .HasRows Then
                        '
                        ' Ok il comando esiste
                        '
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the connection runs another command, or the
                    ' stored procedure call below would fail with an open-reader error.
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                '
                ' Tabella recuperata, ora posso generare la stored procedure
                '
                Try
                    ' With CommandType.StoredProcedure the command text is only the procedure
                    ' name. Parameters are then matched to the procedure by name, so every name
                    ' added below must match the procedure's own parameter names.
                    ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    ' Output integer carrying the procedure's result code. It is seeded with 0 and
                    ' read back after the call, and its sign decides success or failure.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = System.Data.SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = System.Data.ParameterDirection.Output

                    ' Output text from the procedure. Only the server-side codes -1 and -2 keep
                    ' this text as the final message.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = System.Data.SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size, or SqlClient
                    ' rejects the call. 4000 is the maximum length of nvarchar that is not
                    ' declared as max.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = System.Data.ParameterDirection.Output

                    ' From here on each input is added with an explicit SqlDbType and then
                    ' assigned by name through the collection. The .NET types line up with the SQL
                    ' types: Boolean to Bit, Integer to Int, Long to BigInt, Int16 to SmallInt,
                    ' Date to DateTime and Guid to UniqueIdentifier.
                    NomeParametroSQL = "@SwCreaMacchineNuoveInCarico"
                    TipoParametroSQL = System.Data.SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SwCreaMacchineNuoveInCarico

                    NomeParametroSQL = "@LimiteMacchineNuoveInCarico"
                    TipoParametroSQL = System.Data.SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = LimiteMacchineNuoveInCarico

                    ' Guid parameter, sent as uniqueidentifier. No conversion is done here, so an
                    ' empty Guid is sent as-is.
                    NomeParametroSQL = "@SIDOrganizzazioneLimite"
                    TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazioneLimite

                    NomeParametroSQL = "@DominioWorkGroupLimite"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DominioWorkGroupLimite

                    NomeParametroSQL = "@AggiornaPerNomeNetBIOS"
                    TipoParametroSQL = System.Data.SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ' Translates the update mode into a single bit. Matching by domain/workgroup
                    ' plus NetBIOS name sends 1, and matching by MAC address sends 0. Only these
                    ' two enum members assign a value in this Select.
                    Select Case TipoAggiornamento
                        Case TipoAggiornamento.AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS
                            ComandoSQL.Parameters(NomeParametroSQL).Value = True
                        Case TipoAggiornamento.AGGIORNA_PER_MAC_ADDRESS
                            ComandoSQL.Parameters(NomeParametroSQL).Value = False
                    End Select

                    NomeParametroSQL = "@NomeNetBIOS"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeNetBIOS

                    ' DataUltimaLogin and DataBIOS are sent as SQL datetime, so their values must
                    ' fall within the range that datetime accepts when the command executes.
                    NomeParametroSQL = "@DataUltimaLogin"
                    TipoParametroSQL = System.Data.SqlDbType.DateTime
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DataUltimaLogin

                    NomeParametroSQL = "@LoginUtente"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = LoginUtente

                    NomeParametroSQL = "@NomeUtente"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeUtente

                    NomeParametroSQL = "@DominioWorkgroup"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DominioWorkgroup

                    NomeParametroSQL = "@NomeSistemaOperativo"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeSistemaOperativo

                    NomeParametroSQL = "@VersioneSistemaOperativo"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = VersioneSistemaOperativo

                    NomeParametroSQL = "@ServicePackSistemaOperativo"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ServicePackSistemaOperativo

                    NomeParametroSQL = "@LinguaSistemaOperativo"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = LinguaSistemaOperativo

                    NomeParametroSQL = "@RAM"
                    TipoParametroSQL = System.Data.SqlDbType.BigInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = RAM

                    ' The CPU counts and the speed are Int16 and map to smallint. That caps them
                    ' at 32767 on the .NET side before they ever reach the server.
                    NomeParametroSQL = "@NumeroCPU"
                    TipoParametroSQL = System.Data.SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NumeroCPU

                    NomeParametroSQL = "@NumeroCore"
                    TipoParametroSQL = System.Data.SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NumeroCore

                    NomeParametroSQL = "@NumeroVCPU"
                    TipoParametroSQL = System.Data.SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NumeroVCPU

                    NomeParametroSQL = "@TipoCPU"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = TipoCPU

                    NomeParametroSQL = "@VelocitàCPU"
                    TipoParametroSQL = System.Data.SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = VelocitàCPU

                    NomeParametroSQL = "@IndirizzoMAC"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = IndirizzoMAC

                    NomeParametroSQL = "@IndirizzoIPv4"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = IndirizzoIPv4

                    NomeParametroSQL = "@IndirizzoIPv6"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = IndirizzoIPv6

                    NomeParametroSQL = "@VersioneBIOS"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = VersioneBIOS

                    NomeParametroSQL = "@DataBIOS"
                    TipoParametroSQL = System.Data.SqlDbType.DateTime
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DataBIOS

                    NomeParametroSQL = "@Matricola"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Matricola

                    NomeParametroSQL = "@SerialNumber"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SerialNumber

                    ' Hardware UUID sent as a uniqueidentifier, together with the serial number
                    ' and the detected vendor and model descriptions. The synchronous variant
                    ' below does not send these fields.
                    NomeParametroSQL = "@UUID"
                    TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = UUID

                    NomeParametroSQL = "@DescrizioneProduttoreRilevata"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DescrizioneProduttoreRilevata

                    NomeParametroSQL = "@DescrizioneModelloRilevata"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DescrizioneModelloRilevata

                    Try
                        ' Starts the call without blocking. If starting fails, the code is set to
                        ' -101 and the wait is skipped entirely.
                        Result = ComandoSQL.BeginExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = -101
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' The helper waits on the handle, using AsyncQueryTimeOut as the limit and
                        ' SleepThreadTimeOut as the polling interval as the names suggest. True
                        ' means the call completed in time, and False leads to cancellation below.
                        If SP.AttendiRitardoQueryAsincrona(Result, AsyncQueryTimeOut, SleepThreadTimeOut) Then

                            Try
                                ' Collects the completion. Server-side errors thrown here are
                                ' reported as 1001 with the exception message.
                                ComandoSQL.EndExecuteNonQuery(Result)
                            Catch ex As Exception
                                ErroreFunzione = True
                                NumeroErrore = 1001
                                StringaErrore = ex.Message
                            End Try
                            If Not ErroreFunzione Then
                                ' The result code from the procedure. For example, a return of 2
                                ' gives NumeroErrore = 2 and no error, while -8 gives an error
                                ' whose message is looked up below.
                                NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                                Try
                                    ' Reading the output text can throw, for example when the
                                    ' value comes back as DBNull and cannot be converted to
                                    ' String. In that case the message is blanked instead of
                                    ' failing the whole call.
                                    StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                                Catch ex As Exception
                                    StringaErrore = ""
                                End Try
                                ' Only a positive code counts as success. Zero or any negative
                                ' code marks the call as failed, so a procedure that never sets
                                ' @Ritorno leaves the seeded 0 and is reported as an error.
                                If NumeroErrore > 0 Then
                                    ErroreFunzione = False
                                Else
                                    ErroreFunzione = True
                                End If
                                ' Codes -1 and -2 keep the procedure's own text from
                                ' @StringaErrore. Every other code, whether success or failure, is
                                ' replaced by the standard description that
                                ' StringaDescrizioneErrore30 builds from the procedure name and
                                ' code.
                                If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                                    StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                                End If
                            End If

                        Else
                            ' On a timeout the pending call is cancelled through the helper using
                            ' the same command and handle. It is then reported as -1002 with the
                            ' localized time-limit message.
                            SP.AnnullaQueryAsincrona(ComandoSQL, Result)
                            ErroreFunzione = True
                            NumeroErrore = -1002
                            StringaErrore = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If

                End If
            End If
            ' Reached whenever the connection opened, whichever step failed after that, so the
            ' connection is closed on every path that opened it.
            ConnessioneSQL.Close()
        Else
            ' Open failed, so StringaErrore already holds the exception text and NumeroErrore
            ' stays at 0.
            ErroreFunzione = True
        End If

    End Sub
    '*******************************************************************************
    ' SPDormeNixHardwareCreaOModifica300.SQL
    '*******************************************************************************
    Friend Sub SPDormeNixHardwareCreaOModifica300( _
        ByVal Server As String, _
        ByVal DataBase As String, _
        ByVal SIDOrganizzazioneLimite As System.Guid, _
        ByVal SwCreaMacchineNuoveInCarico As Boolean, _
        ByVal LimiteMacchineNuoveInCarico As Integer, _
        ByVal DominioWorkGroupLimite As String, _
        ByVal TipoAggiornamento As TipoAggiornamento, _
        ByVal NomeNetBIOS As String, _
        ByVal DataUltimaLogin As Date, _
        ByVal LoginUtente As String, _
        ByVal NomeUtente As String, _
        ByVal DominioWorkgroup As String, _
        ByVal NomeSistemaOperativo As String, _
        ByVal VersioneSistemaOperativo As String, _
        ByVal ServicePackSistemaOperativo As String, _
        ByVal LinguaSistemaOperativo As String, _
        ByVal RAM As Long, _
        ByVal NumeroCPU As Byte, _
        ByVal TipoCPU As String, _
        ByVal VelocitàCPU As Int16, _
        ByVal IndirizzoMAC As String, _
        ByVal IndirizzoIPv4 As String, _
        ByVal IndirizzoIPv6 As String, _
        ByVal VersioneBIOS As String, _
        ByVal DataBIOS As Date)
        ' Synchronous variant with the same lookup-then-execute path and the same shared result
        ' members. It sends fewer hardware fields and reads only @Ritorno. Because of that,
        ' StringaErrore always comes from the local code-to-resource table below and never from
        ' the procedure. A failure while executing sets NumeroErrore to 1001, while a missing
        ' procedure or a failed open leaves it at 0.
        Dim SmoError As Boolean
        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDormeNixHardwareCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ' Uses the plain connection string builder, because the call below blocks on
        ' ExecuteNonQuery instead of using the asynchronous pattern.
        ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            SmoError = True
            StringaErrore = ex.Message
        End Try
        If Not SmoError Then
            '
            ' Creo la stringa di ricerca
            '
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            '
            ' Creo la tabella
            '
            ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            ' Same existence check as the asynchronous method: the bracketed dbo name is passed to
            ' object_id, and an empty result means the procedure is missing.
            ComandoSQL.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        '
                        ' Ok il comando esiste
                        '
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed before the procedure call for the same reason as above: the
                    ' connection cannot run a second command while this reader is open.
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                '
                ' Tabella recuperata, ora posso generare la stored procedure
                '
                Try
                    ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    ' This variant declares no @StringaErrore output, so the procedure's own text
                    ' is never read back.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = System.Data.SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = System.Data.ParameterDirection.Output

                    NomeParametroSQL = "@SwCreaMacchineNuoveInCarico"
                    TipoParametroSQL = System.Data.SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SwCreaMacchineNuoveInCarico

                    NomeParametroSQL = "@LimiteMacchineNuoveInCarico"
                    TipoParametroSQL = System.Data.SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = LimiteMacchineNuoveInCarico

                    NomeParametroSQL = "@SIDOrganizzazioneLimite"
                    TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazioneLimite

                    NomeParametroSQL = "@DominioWorkGroupLimite"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DominioWorkGroupLimite

                    NomeParametroSQL = "@AggiornaPerNomeNetBIOS"
                    TipoParametroSQL = System.Data.SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    Select Case TipoAggiornamento
                        Case TipoAggiornamento.AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS
                            ComandoSQL.Parameters(NomeParametroSQL).Value = True
                        Case TipoAggiornamento.AGGIORNA_PER_MAC_ADDRESS
                            ComandoSQL.Parameters(NomeParametroSQL).Value = False
                    End Select

                    NomeParametroSQL = "@NomeNetBIOS"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeNetBIOS

                    NomeParametroSQL = "@DataUltimaLogin"
                    TipoParametroSQL = System.Data.SqlDbType.DateTime
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DataUltimaLogin

                    NomeParametroSQL = "@LoginUtente"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = LoginUtente

                    NomeParametroSQL = "@NomeUtente"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeUtente

                    NomeParametroSQL = "@DominioWorkgroup"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DominioWorkgroup

                    NomeParametroSQL = "@NomeSistemaOperativo"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeSistemaOperativo

                    NomeParametroSQL = "@VersioneSistemaOperativo"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = VersioneSistemaOperativo

                    NomeParametroSQL = "@ServicePackSistemaOperativo"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ServicePackSistemaOperativo

                    NomeParametroSQL = "@LinguaSistemaOperativo"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = LinguaSistemaOperativo

                    NomeParametroSQL = "@RAM"
                    TipoParametroSQL = System.Data.SqlDbType.BigInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = RAM

                    ' NumeroCPU is a Byte here and is sent as tinyint, limiting it to 0 to 255.
                    ' The asynchronous method uses smallint and adds core and virtual CPU counts
                    ' instead.
                    NomeParametroSQL = "@NumeroCPU"
                    TipoParametroSQL = System.Data.SqlDbType.TinyInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NumeroCPU

                    NomeParametroSQL = "@TipoCPU"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = TipoCPU

                    NomeParametroSQL = "@VelocitàCPU"
                    TipoParametroSQL = System.Data.SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = VelocitàCPU

                    NomeParametroSQL = "@IndirizzoMAC"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = IndirizzoMAC

                    NomeParametroSQL = "@IndirizzoIPv4"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = IndirizzoIPv4

                    NomeParametroSQL = "@IndirizzoIPv6"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = IndirizzoIPv6

                    NomeParametroSQL = "@VersioneBIOS"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = VersioneBIOS

                    NomeParametroSQL = "@DataBIOS"
                    TipoParametroSQL = System.Data.SqlDbType.DateTime
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, Me.TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DataBIOS

                    Try
                        ' Blocks until the procedure finishes, bounded only by the command's
                        ' default timeout. Any exception, including a timeout, becomes code 1001
                        ' with the exception message.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' Same rule as the asynchronous method: a positive @Ritorno is success,
                        ' and zero or a negative value is an error.
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Maps each known code to a localized message. 1 and 2 report that the
                        ' object was created or modified. -1 and -2 report errors during
                        ' execution. -3 through -11 report specific refusals, such as licence
                        ' limits, missing minimum parameters, a read-only organization, context
                        ' mismatches or the load-station limit being reached.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
                            Case -2
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -11
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_postazione_di_carico_ha_raggiunto_il_limite_specificato
                            Case -10
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico
                            Case -9
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_unico_nel_contesto_di_aggiornamento
                            Case -8
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_trovato_nel_contesto_di_aggiornamento
                            Case -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_fuori_del_contesto_di_aggiornamento
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_organizzazione_limite_non_esiste
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Parametri_minimi_mancanti_per_effettuare_l_aggiornamento
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Any code without its own case, including the seeded 0, gets the
                            ' generic message plus the procedure name and code. For example, a
                            ' return of 0 yields the generic text followed by " (" & NomeComando &
                            ' " [0])".
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Closed on every path once the connection has opened, whether execution succeeded,
            ' failed or the procedure was missing.
            ConnessioneSQL.Close()
        Else
            ' The failed Open already stored its message. Only the failure flag is set here, and
            ' NumeroErrore stays at 0.
            ErroreFunzione = True
        End If

    End Sub

End Class

' Creates or updates a hardware record by running a stored procedure, in two forms: one starts the
' command asynchronously and waits on it with a time limit, the other blocks until the command
' finishes. Both follow the same path. They open a per-call connection, look the procedure up in
' sysobjects, bind the machine, user, operating-system, CPU, network and BIOS values as named
' parameters, execute, and turn the @Ritorno code into a localized message. Handled failures are
' neither returned nor thrown. Each call resets ErroreFunzione and NumeroErrore and leaves the
' outcome in them and in StringaErrore, so callers read those members right after the call and
' before the next one on the same instance. The ErroreFunzione flag gates every later step, so the
' first failure skips the remaining steps.
Imports System.Data.SqlClient
Imports System.Data.SqlDbType

Partial Public Class SP25

    ''' <summary>
    ''' Asynchronous variant. It calls the procedure named by SPBrariDexHardwareCreaOModifica on a
    ''' connection from StringaConnessioneAsincrona, then waits through
    ''' SP.AttendiRitardoQueryAsincrona using AsyncQueryTimeOut and SleepThreadTimeOut. It returns
    ''' nothing; the outcome is left in ErroreFunzione, NumeroErrore and StringaErrore.
    ''' </summary>
    Friend Sub BrariDexAggiornaCreaHardwareAutomatico_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazioneLimite As Guid, ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String, ByVal TipoAggiornamento As TipoAggiornamento, ByVal NomeNetBIOS As String, ByVal DataUltimaLogin As Date, ByVal LoginUtente As String, ByVal NomeUtente As String, ByVal DominioWorkgroup As String, ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String, ByVal ServicePackSistemaOperativo As String, ByVal LinguaSistemaOperativo As String, ByVal RAM As Int64, ByVal NumeroCPU As Byte, ByVal TipoCPU As String, ByVal VelocitàCPU As Int16, ByVal IndirizzoMAC As String, ByVal IndirizzoIP As String, ByVal VersioneBIOS As String, ByVal DataBIOS As Date)

        ' Starts as False and becomes True only when Open throws, which sends control to the final
        ' Else branch instead of the lookup and the procedure call.
        Dim ErroreConnessione As Boolean
        Dim ConnessioneSQL As SqlConnection
        ' One variable holds two commands in turn: first the sysobjects lookup, then the
        ' stored-procedure call built on the same connection.
        Dim ComandoSQL As SqlCommand

        ' Used only for the time-limited wait on the asynchronous command.
        Dim SP As New SP(ConnectionTimeOut)

        ' The name feeds both the existence check and the Case Else message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPBrariDexHardwareCreaOModifica).NomeOggetto

        ' The result fields are reset on every call. StringaErrore is cleared only once the
        ' existence check succeeds, so on a connection failure it holds the exception message.
        ErroreFunzione = False
        NumeroErrore = 0

        ' The connection is opened per call and closed at the end of the branch where opening
        ' succeeded.
        ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))

        ' Open is wrapped so that a bad server, database or login becomes a result field rather
        ' than an exception for the caller.
        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        ' Every database step, including the final Close, sits inside this branch, because the
        ' connection is usable only when Open succeeded.
        If ErroreConnessione = False Then

            ' This checks that the procedure exists before calling it. A database without it
            ' yields the localized "not available for this version" message instead of an SQL
            ' exception. NumeroErrore stays 0 on this path.
            StringaSQL = "Select * from Sysobjects"
            ' object_id returns NULL for a name it cannot resolve, and a comparison with NULL
            ' matches no row, so a missing procedure gives an empty reader rather than an error.
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            ' The lookup command is built on the connection opened above, and the reader it
            ' produces must be closed before that connection can run anything else.
            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The name is schema-qualified and bracketed before object_id resolves it. Because it
            ' is passed as a parameter, it never becomes part of the SQL text.
            ComandoSQL.Parameters.Add("@NomeOggetto", NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                ' A failure here sets ErroreFunzione, which skips both the HasRows test and the
                ' procedure call, and leaves NumeroErrore at 0.
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If ErroreFunzione = False Then

                ' TabellaSQL is a class member, not a local. Only HasRows is consulted, and no
                ' column of the row is read.
                With TabellaSQL

                    ' One matching row is enough. Sysobjects ids are unique, so the lookup gives
                    ' either one row or none.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ' Reasserts the flag so that the following test lets the procedure call go
                        ' ahead.
                        ErroreFunzione = False
                    Else
                        ' Setting the flag here makes the next If skip building and running the
                        ' procedure command.
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader must be closed before the procedure command runs on the same
                    ' connection. An open SqlDataReader blocks further commands on that connection
                    ' unless multiple active result sets are enabled.
                    .Close()

                End With

            End If

            ' This single test covers both a failed lookup and a procedure that does not exist,
            ' since each leaves ErroreFunzione True.
            If ErroreFunzione = False Then

                Try
                    ' This replaces the existence-check command, and the same open connection is
                    ' reused.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ' With CommandType StoredProcedure the command text is just the procedure
                    ' name, and SqlClient sends the parameters by name, so the order of the Add
                    ' calls below does not have to follow the procedure's declaration.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                ' Only a failure in building the command stops things here, and that path also
                ' leaves NumeroErrore at 0.
                If ErroreFunzione = False Then

                    ' @Ritorno is InputOutput and starts at 0. The procedure writes its result
                    ' code into it, and the code is read back after execution.
                    NomeParametroSQL = "@Ritorno"
                    ' SmallInt matches Int16, which covers the codes mapped below, from -11 up to
                    ' 2.
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SmallInt)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = 0
                    ' Without the InputOutput direction the value written by the procedure would
                    ' not be copied back into the parameter after execution.
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SwCreaMacchineNuoveInCarico"
                    ' A VB Boolean maps directly onto Bit, so True is sent as 1 and False as 0.
                    TipoParametroSQL = Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SwCreaMacchineNuoveInCarico

                    NomeParametroSQL = "@LimiteMacchineNuoveInCarico"
                    ' The limit passes through unchanged, with no range check in this code, so
                    ' zero or negative values reach the procedure as given.
                    TipoParametroSQL = Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = LimiteMacchineNuoveInCarico

                    NomeParametroSQL = "@SIDOrganizzazioneLimite"
                    ' The Guid is sent as a UniqueIdentifier without any conversion.
                    TipoParametroSQL = UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazioneLimite

                    NomeParametroSQL = "@DominioWorkGroupLimite"
                    ' No size is given for the VarChar parameters, so SqlClient sizes each one
                    ' from the string value it carries.
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DominioWorkGroupLimite

                    NomeParametroSQL = "@AggiornaPerNomeNetBIOS"
                    TipoParametroSQL = Bit
                    ' The parameter is added before its value is known, and the Select Case below
                    ' fills the value in.
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ' The update mode travels to the procedure as a single bit. Each
                    ' TipoAggiornamento value therefore needs its own case here, and a bit can
                    ' carry only two modes.
                    Select Case TipoAggiornamento
                        ' Lookup by domain or workgroup plus NetBIOS name sends 1.
                        Case LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS
                            ComandoSQL.Parameters(NomeParametroSQL).Value = True
                        ' Lookup by MAC address sends 0.
                        Case LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_MAC_ADDRESS
                            ComandoSQL.Parameters(NomeParametroSQL).Value = False
                    End Select

                    NomeParametroSQL = "@NomeNetBIOS"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeNetBIOS

                    NomeParametroSQL = "@DataUltimaLogin"
                    ' SqlDbType.DateTime starts at the year 1753, so an earlier Date, such as an
                    ' unset one, cannot be sent and makes execution fail through one of the Try
                    ' blocks below.
                    TipoParametroSQL = DateTime
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DataUltimaLogin

                    NomeParametroSQL = "@LoginUtente"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = LoginUtente

                    NomeParametroSQL = "@NomeUtente"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeUtente

                    NomeParametroSQL = "@DominioWorkgroup"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DominioWorkgroup

                    NomeParametroSQL = "@NomeSistemaOperativo"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeSistemaOperativo

                    NomeParametroSQL = "@VersioneSistemaOperativo"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = VersioneSistemaOperativo

                    NomeParametroSQL = "@ServicePackSistemaOperativo"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ServicePackSistemaOperativo

                    NomeParametroSQL = "@LinguaSistemaOperativo"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = LinguaSistemaOperativo

                    NomeParametroSQL = "@RAM"
                    ' BigInt and Int64 have the same range, so any RAM value fits.
                    TipoParametroSQL = BigInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = RAM

                    NomeParametroSQL = "@NumeroCPU"
                    ' TinyInt spans 0 to 255, the same range as the Byte argument.
                    TipoParametroSQL = TinyInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NumeroCPU

                    NomeParametroSQL = "@TipoCPU"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = TipoCPU

                    ' Parameters are bound by name, so the accented name must match the
                    ' procedure's parameter exactly.
                    NomeParametroSQL = "@VelocitàCPU"
                    ' SmallInt and Int16 have the same range, so every CPU speed value fits.
                    TipoParametroSQL = SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = VelocitàCPU

                    NomeParametroSQL = "@IndirizzoMAC"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = IndirizzoMAC

                    NomeParametroSQL = "@IndirizzoIP"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = IndirizzoIP

                    NomeParametroSQL = "@VersioneBIOS"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = VersioneBIOS

                    ' The BIOS date is subject to the same DateTime lower limit as the last-login
                    ' date.
                    NomeParametroSQL = "@DataBIOS"
                    TipoParametroSQL = DateTime
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DataBIOS

                    ' Declared outside the Try so that the wait and EndExecuteNonQuery can use it.
                    ' Those run only when BeginExecuteNonQuery did not throw.
                    Dim AsyncResult As IAsyncResult

                    ' Exceptions thrown while the command is being started are caught here, apart
                    ' from those raised later while it runs.
                    Try
                        ' -101 means the asynchronous command could not be started. It is kept
                        ' apart from -102 (time limit passed) and 1001 (failure while finishing).
                        AsyncResult = ComandoSQL.BeginExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = -101
                        StringaErrore = Errore.Message
                    End Try

                    ' The wait is attempted only when an IAsyncResult was actually obtained, so
                    ' AsyncResult is never used unassigned.
                    If ErroreFunzione = False Then

                        ' A False result is reported as timeout code -102, and the command
                        ' is then cancelled and ended.
                        If SP.AttendiRitardoQueryAsincrona(AsyncResult, AsyncQueryTimeOut, SleepThreadTimeOut) = True Then

                            Try
                                ' EndExecuteNonQuery finishes the command and rethrows any error
                                ' the procedure raised. The @Ritorno output value is reliable only
                                ' after it returns.
                                ComandoSQL.EndExecuteNonQuery(AsyncResult)
                            Catch Errore As Exception
                                ErroreFunzione = True
                                ' 1001 is positive, yet it marks a failure. It comes from an
                                ' exception, not from @Ritorno, so the rule that positive means
                                ' success does not apply here. Callers must test ErroreFunzione,
                                ' not the sign of NumeroErrore.
                                NumeroErrore = 1001
                                StringaErrore = Errore.Message
                            End Try

                            ' Reaching here means the procedure ran to completion, so @Ritorno now
                            ' holds the value the procedure wrote.
                            If ErroreFunzione = False Then

                                ' The SmallInt output is widened to Integer before the code is
                                ' matched.
                                NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                                ' Rule for @Ritorno: above zero is success (1 created, 2
                                ' modified), zero or below is failure. If the procedure leaves
                                ' @Ritorno at its initial 0, the call is reported as an error
                                ' through Case Else.
                                If NumeroErrore > 0 Then
                                    ' For example, a code of 2 sets the flag to False here, and
                                    ' the Select below stores the "modified" message in
                                    ' StringaErrore.
                                    ErroreFunzione = False
                                Else
                                    ' For example, a code of -6 sets the flag to True here, and
                                    ' the Select below stores the read-only organization message.
                                    ErroreFunzione = True
                                End If

                                ' This is the same code-to-message mapping as in the synchronous
                                ' method. Keep the two lists in step when the procedure gains
                                ' codes.
                                Select Case NumeroErrore

                                    ' Success codes also produce a message in StringaErrore, so
                                    ' that field holds a status text rather than only errors.
                                    Case 1
                                        StringaErrore = My.Resources.Oggetto_creato_correttamente

                                    ' Codes -1 and -2 share the same generic message text, so only
                                    ' NumeroErrore tells them apart.
                                    Case -1
                                        StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                                    Case 2
                                        StringaErrore = My.Resources.Oggetto_modificato_correttamente

                                    Case -2
                                        StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                                    ' Codes -11 down to -3 each map to their own message. The
                                    ' cases are not in numeric order, which does not affect the
                                    ' Select.
                                    Case -11
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_di_carico_ha_raggiunto_il_limite_specificato

                                    Case -10
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico

                                    Case -9
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_unico_nel_contesto_di_aggiornamento

                                    Case -8
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_trovato_nel_contesto_di_aggiornamento

                                    Case -7
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_fuori_del_contesto_di_aggiornamento

                                    Case -6
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                                    Case -5
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_limite_non_esiste

                                    Case -4
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Parametri_minimi_mancanti_per_effettuare_l_aggiornamento

                                    Case -3
                                        StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                                    Case Else
                                        ' Unmapped codes keep their number in the message. For
                                        ' example, code -12 gives the generic text followed by "
                                        ' (" & NomeComando & " [-12])". A code of 0 also lands
                                        ' here.
                                        StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                                End Select

                            End If

                        Else

                            ' Runs whenever the wait did not return True. The command and its
                            ' IAsyncResult are passed on together, and EndExecuteNonQuery is not
                            ' called on this path.
                            SP.AnnullaQueryAsincrona(ComandoSQL, AsyncResult)
                            ErroreFunzione = True
                            ' This code is set only on the timeout path, so a caller can tell an
                            ' expired wait apart from an execution error (1001) and from a start
                            ' failure (-101).
                            NumeroErrore = -102
                            StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati

                        End If

                    End If

                End If

            End If

            ' This single Close serves every outcome past a successful Open: a failed lookup, a
            ' missing procedure, a failed execution, a timeout or success.
            ConnessioneSQL.Close()

        Else

            ' Connection failure: NumeroErrore stays 0 and StringaErrore holds the exception
            ' message captured above.
            ErroreFunzione = True

        End If

    End Sub

    ''' <summary>
    ''' Synchronous variant with the same parameters and code mapping. It calls the procedure named
    ''' by SPDormeNixHardwareCreaOModifica on a connection from StringaConnessione and blocks in
    ''' ExecuteNonQuery. A command timeout surfaces as an exception and is reported as 1001. Codes
    ''' -101 and -102 never occur here.
    ''' </summary>
    Friend Sub DormeNixAggiornaCreaHardwareAutomatico(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazioneLimite As Guid, ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String, ByVal TipoAggiornamento As TipoAggiornamento, ByVal NomeNetBIOS As String, ByVal DataUltimaLogin As Date, ByVal LoginUtente As String, ByVal NomeUtente As String, ByVal DominioWorkgroup As String, ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String, ByVal ServicePackSistemaOperativo As String, ByVal LinguaSistemaOperativo As String, ByVal RAM As Int64, ByVal NumeroCPU As Byte, ByVal TipoCPU As String, ByVal VelocitàCPU As Int16, ByVal IndirizzoMAC As String, ByVal IndirizzoIP As String, ByVal VersioneBIOS As String, ByVal DataBIOS As Date)

        ' Same role as in the asynchronous method: it routes a failed Open to the final Else
        ' branch.
        Dim ErroreConnessione As Boolean
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand

        ' This uses a different schema code from the asynchronous method. The resolved name drives
        ' both the sysobjects lookup and the Case Else message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPDormeNixHardwareCreaOModifica).NomeOggetto

        ' Reset on every call. StringaErrore is not reset here, so after a failed Open it holds
        ' only the new exception message.
        ErroreFunzione = False
        NumeroErrore = 0

        ' The connection string comes from StringaConnessione, not the asynchronous variant,
        ' because only ExecuteNonQuery is used here.
        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        ' A failed Open leaves NumeroErrore at 0 and puts the exception text in StringaErrore.
        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If ErroreConnessione = False Then

            ' This is the same existence check as in the asynchronous method. A missing procedure
            ' yields the localized "not available for this version" message instead of an SQL
            ' exception.
            StringaSQL = "Select * from Sysobjects"
            ' An unknown name makes object_id return NULL, which matches no row, so HasRows comes
            ' out False.
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The bracketed, schema-qualified name is passed as a parameter, so it never becomes
            ' part of the SQL text.
            ComandoSQL.Parameters.Add("@NomeOggetto", NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                ' A failure here sets the flag and skips the rest, with NumeroErrore still 0.
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If ErroreFunzione = False Then

                With TabellaSQL

                    ' A single row means the procedure exists. No column of the row is read.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ' A missing procedure is reported with NumeroErrore 0 and the localized
                        ' version message.
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Close the reader before reusing the connection for the procedure call.
                    .Close()

                End With

            End If

            ' Both a failed lookup and a missing procedure stop here.
            If ErroreFunzione = False Then

                Try
                    ' The lookup command is replaced, and the same open connection is reused for
                    ' the procedure call.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ' The parameters are sent by name, so each name below must match the
                    ' procedure's parameter exactly, including @VelocitàCPU.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If ErroreFunzione = False Then

                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno starts at 0 and is InputOutput, so the procedure's result code can
                    ' be read back after execution.
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SmallInt)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = 0
                    ' If the procedure never writes @Ritorno, it comes back as 0 and is treated as
                    ' a failure through Case Else.
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SwCreaMacchineNuoveInCarico"
                    TipoParametroSQL = Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SwCreaMacchineNuoveInCarico

                    NomeParametroSQL = "@LimiteMacchineNuoveInCarico"
                    TipoParametroSQL = Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = LimiteMacchineNuoveInCarico

                    NomeParametroSQL = "@SIDOrganizzazioneLimite"
                    TipoParametroSQL = UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazioneLimite

                    NomeParametroSQL = "@DominioWorkGroupLimite"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DominioWorkGroupLimite

                    ' The update mode travels as a single bit, so only two TipoAggiornamento
                    ' values can be expressed.
                    NomeParametroSQL = "@AggiornaPerNomeNetBIOS"
                    TipoParametroSQL = Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ' Any TipoAggiornamento value other than the two handled here leaves this
                    ' parameter without an assigned value.
                    Select Case TipoAggiornamento
                        Case LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS
                            ComandoSQL.Parameters(NomeParametroSQL).Value = True
                        Case LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_MAC_ADDRESS
                            ComandoSQL.Parameters(NomeParametroSQL).Value = False
                    End Select

                    NomeParametroSQL = "@NomeNetBIOS"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeNetBIOS

                    NomeParametroSQL = "@DataUltimaLogin"
                    ' The DateTime range starts at the year 1753. An earlier Date makes
                    ' ExecuteNonQuery throw, which is reported as 1001.
                    TipoParametroSQL = DateTime
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DataUltimaLogin

                    NomeParametroSQL = "@LoginUtente"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = LoginUtente

                    NomeParametroSQL = "@NomeUtente"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeUtente

                    NomeParametroSQL = "@DominioWorkgroup"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DominioWorkgroup

                    NomeParametroSQL = "@NomeSistemaOperativo"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeSistemaOperativo

                    NomeParametroSQL = "@VersioneSistemaOperativo"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = VersioneSistemaOperativo

                    NomeParametroSQL = "@ServicePackSistemaOperativo"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ServicePackSistemaOperativo

                    NomeParametroSQL = "@LinguaSistemaOperativo"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = LinguaSistemaOperativo

                    NomeParametroSQL = "@RAM"
                    ' The Int64 RAM value fits BigInt exactly.
                    TipoParametroSQL = BigInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = RAM

                    NomeParametroSQL = "@NumeroCPU"
                    ' The Byte argument already lies within TinyInt's range of 0 to 255.
                    TipoParametroSQL = TinyInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NumeroCPU

                    NomeParametroSQL = "@TipoCPU"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = TipoCPU

                    ' The accented parameter name must be kept exactly as the procedure declares
                    ' it.
                    NomeParametroSQL = "@VelocitàCPU"
                    TipoParametroSQL = SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = VelocitàCPU

                    NomeParametroSQL = "@IndirizzoMAC"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = IndirizzoMAC

                    NomeParametroSQL = "@IndirizzoIP"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = IndirizzoIP

                    NomeParametroSQL = "@VersioneBIOS"
                    TipoParametroSQL = VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = VersioneBIOS

                    NomeParametroSQL = "@DataBIOS"
                    TipoParametroSQL = DateTime
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DataBIOS

                    ' Unlike the asynchronous method, this one has no separate wait step and no
                    ' timeout code. A command that runs too long ends as an exception here.
                    Try
                        ' No CommandTimeout is set on this command, so the SqlCommand default
                        ' applies, and the call blocks the thread until the command ends or that
                        ' limit passes.
                        ComandoSQL.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        ' As in the asynchronous method, 1001 is a positive code that means
                        ' failure. ErroreFunzione, not the sign, tells the caller the outcome.
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If ErroreFunzione = False Then

                        ' The SmallInt output is widened to Integer before it is tested and
                        ' matched.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        ' Above zero is success (1 created, 2 modified), and zero or below is
                        ' failure. For example, -5 gives True, along with the message saying the
                        ' limit organization does not exist.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' This is the same code-to-message mapping as in the asynchronous method.
                        ' Keep the two lists in step when the procedure gains codes.
                        Select Case NumeroErrore

                            ' This code-to-message mapping matches the asynchronous method's, and
                            ' both lists must change together when the procedure gains codes.
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente

                            ' This is the same text as for -2, so only NumeroErrore tells the two
                            ' codes apart.
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente

                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                            ' The new-machine limit was reached. This code relates to
                            ' @LimiteMacchineNuoveInCarico, which is passed unchanged above.
                            Case -11
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_di_carico_ha_raggiunto_il_limite_specificato

                            Case -10
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico

                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_unico_nel_contesto_di_aggiornamento

                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_trovato_nel_contesto_di_aggiornamento

                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_fuori_del_contesto_di_aggiornamento

                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_limite_non_esiste

                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Parametri_minimi_mancanti_per_effettuare_l_aggiornamento

                            ' This is the last mapped code. Any other value, 0 included, falls
                            ' through to Case Else.
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else
                                ' The number stays in the message. For example, a @Ritorno left at
                                ' 0 gives the generic text followed by " (" & NomeComando & "
                                ' [0])", with ErroreFunzione True.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select

                    End If

                End If

            End If

            ' This Close is reached after every outcome that followed a successful Open, whether
            ' success, missing procedure or failed execution.
            ConnessioneSQL.Close()

        Else

            ' Connection failure: NumeroErrore stays 0 and StringaErrore holds the exception
            ' message captured above.
            ErroreFunzione = True

        End If

    End Sub

End Class

' Calls two SQL Server stored procedures, each looked up by object code. The first is keyed by
' organization, call type, reference year and call number, and comes in a synchronous and an
' asynchronous variant. The second takes a principal call key, a dependent call key, a suspension
' id, a work-info text and a public flag. Each method resolves the procedure name from
' Schema_internal, opens its own connection, confirms the object exists in Sysobjects, binds two
' output parameters and the inputs, executes, and then reads the return code and message. Results
' are not returned; they are left in the class-level members ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, which a caller reads after the call and before
' starting another. Each server step is wrapped so that a failure only sets the error flag, and
' every later step tests that flag and is skipped.
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Partial Public Class SP35

    ' *************************************************************** 
    ' *********** SP - STORED PROCEDURE *************************** 
    ' *************************************************************** 

    '********************************************************************
    ' SPChiamataLogLavorazioneElimina350
    '
    ' StoredProcedure eliminazione Log lavorazione chiamate di servizio 
    '
    Friend Sub SPChiamataLogLavorazioneElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer)
        ' Synchronous call of the procedure mapped to
        ' CodiceOggetto35.SPChiamataLogLavorazioneElimina for one call, identified by
        ' organization, call type, reference year and call number; SwTestaDirittiEsecuzione is
        ' only passed through as a bit. When the method returns, ErroreFunzione_internal is False
        ' only if the procedure ran and set @Ritorno above zero.
        Dim Connessione As SqlConnection

        Dim Comando As SqlCommand

        Dim ErroreConnessione As Boolean

        ' The name comes from the schema table rather than a literal, and it is kept in a member
        ' because the existence check, the command and the message decoding all reuse it.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataLogLavorazioneElimina).NomeOggetto

        ' The shared result members are reset so that values from an earlier call cannot leak into
        ' this one; StringaErrore_internal is not reset, but every path below that ends normally
        ' assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Opening the connection is attempted separately, so an unreachable server or a rejected
        ' login ends as the error flag plus the exception text instead of an exception reaching
        ' the caller.
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ErroreConnessione = False

        Try

            Connessione.Open()

        Catch Errore As Exception

            ErroreConnessione = True

            StringaErrore_internal = Errore.Message

        End Try

        ' With no open connection nothing else runs, Connessione.Close included, and
        ' NumeroErrore_internal stays 0.
        If ErroreConnessione Then

            ErroreFunzione_internal = True

        Else
            ' ****************************************************
            ' *** VERIFICA ESISTENZA DELLA STORED PROCEDURE ******
            ' ****************************************************

            StringaSQL_internal = "Select * from Sysobjects"

            ' object_id resolves the bracketed name, and Sysobjects returns a row only when that
            ' object exists. This tells a database whose schema lacks the procedure apart from one
            ' where the call itself fails.
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' Closing brackets inside the name are doubled before it is wrapped in [dbo].[...], so
            ' a name such as a]b becomes [dbo].[a]]b] and object_id reads it as one identifier.
            ' Passing it as a parameter keeps the name out of the SQL text.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & Replace(NomeComando_internal, "]", "]]") & "]")

            Try

                ' The reader is kept in TabellaSQL_internal and must be closed before the
                ' procedure runs, because the same connection is reused and an open reader would
                ' block it unless multiple active result sets are enabled.
                TabellaSQL_internal = Comando.ExecuteReader()

            Catch Errore As Exception

                ErroreFunzione_internal = True

                StringaErrore_internal = Errore.Message

            End Try

            If ErroreFunzione_internal Then

            Else

                With TabellaSQL_internal

                    ' Only whether a row exists matters; no column is read.
                    If .HasRows Then

                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else

                        ErroreFunzione_internal = True

                        ' NumeroErrore_internal stays 0 here, just as it does after a connection
                        ' failure, so a missing procedure can be told apart only by this resource
                        ' message.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' Close runs on both branches, before the procedure command is created on the
                    ' same connection.
                    .Close()

                End With

            End If

            If ErroreFunzione_internal Then

            Else

                Try

                    ' Comando is reused, so the existence query is replaced by the procedure
                    ' command, and CommandType.StoredProcedure makes the text be taken as a
                    ' procedure name rather than as SQL.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)

                    Comando.CommandType = CommandType.StoredProcedure

                Catch Errore As Exception

                    ErroreFunzione_internal = True

                    StringaErrore_internal = Errore.Message

                End Try

                If ErroreFunzione_internal Then

                Else
                    ' ********* PARAMETRI DI RITORNO ********

                    NomeParametroSQL_internal = "@Ritorno"
                    ' Outputs are added before inputs. With CommandType.StoredProcedure, SqlClient
                    ' binds by parameter name, so this order need not match the procedure's
                    ' declaration, but every name must match it exactly.
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' The 0 is only what is sent; after execution @Ritorno holds the code the
                    ' procedure wrote.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size. 4000 is the
                    ' longest non-max nvarchar, so a longer message from the procedure comes back
                    ' cut to that length.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    ' *************************************

                    ' ********* PARAMETRI DI INGRESSO *****

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    ' Each SqlDbType fixes the server type: Bit for the flag, UniqueIdentifier for
                    ' the Guid keys, SmallInt for the Short year and Int for the call number.
                    ' Because the year is a Short, any value a caller can pass fits SmallInt.
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                    ' *************************************

                    Try

                        ' ExecuteNonQuery blocks until the procedure ends. Any exception, whether
                        ' a server error or a command timeout, becomes code 1001 with the
                        ' exception text, and the output parameters are then not read.
                        Comando.ExecuteNonQuery()

                    Catch Errore As Exception

                        ErroreFunzione_internal = True

                        ' 1001 is positive yet comes with the flag True, so callers must test
                        ' ErroreFunzione_internal. The positive-means-success rule below applies
                        ' only to codes the procedure itself returns.
                        NumeroErrore_internal = 1001

                        StringaErrore_internal = Errore.Message

                    End Try

                    If ErroreFunzione_internal Then

                    Else

                        Try

                            ' The value is converted to Integer. If that fails, the code becomes
                            ' -1 with the exception text, but the next block replaces that text
                            ' with whatever @StringaErrore yields.
                            NumeroErrore_internal = Comando.Parameters("@Ritorno").Value

                        Catch Errore As Exception

                            NumeroErrore_internal = -1

                            StringaErrore_internal = Errore.Message

                        End Try

                        Try

                            ' Either way, StringaErrore_internal ends up holding the procedure's
                            ' message or an empty string.
                            StringaErrore_internal = Comando.Parameters("@StringaErrore").Value

                        Catch Errore As Exception

                            StringaErrore_internal = ""

                        End Try

                        ' A positive @Ritorno means success, and zero or a negative value means
                        ' failure. For example, @Ritorno = 3 gives a flag of False and
                        ' NumeroErrore_internal 3, while 0 or -5 gives a flag of True.
                        If NumeroErrore_internal > 0 Then

                            ErroreFunzione_internal = False

                        Else

                            ErroreFunzione_internal = True

                        End If

                        ' Every code except -1 and -2, positive codes included, has its text
                        ' replaced by StringaDescrizioneErrore35 for this procedure name. So
                        ' @Ritorno = 3 or 0 yields the looked-up description, while -2 keeps the
                        ' procedure's own @StringaErrore text.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            ' **********************************************
                            ' *** DECODIFICA DEI MESSAGGI DI RITORNO *******
                            ' **********************************************

                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                        End If

                    End If

                End If

            End If

            ' This is reached once the connection has opened, whether the guarded steps above
            ' succeeded or only set the flag.
            Connessione.Close()

        End If

    End Sub


    '********************************************************************
    ' SPChiamataLogLavorazioneElimina350_ASYNC
    '
    ' StoredProcedure eliminazione Log lavorazione chiamate di servizio 
    '
    Friend Sub SPChiamataLogLavorazioneElimina350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer)

        ' Runs the same procedure with the same arguments and result rules as the synchronous
        ' variant. The call is started with BeginExecuteNonQuery, and SP_ASINCRONA decides whether
        ' it is completed or cancelled. Unlike the synchronous variant, the message lookup here
        ' runs only for failing codes.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        ' Built with ConnectionTimeOut_internal, SP_ASINCRONA is used only for the wait and the
        ' cancellation below.
        Dim SP_ASINCRONA As New SP(ConnectionTimeOut_internal)
        Dim ErroreConnessione As Boolean

        ' ************************************************************
        ' *** VARIABILE PER GESTIONE QUERY ASINCRONE *****************
        ' ************************************************************
        Dim AR_ASINCRONA As IAsyncResult

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataLogLavorazioneElimina).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' This connection string comes from StringaConnessioneAsincrona instead of
        ' StringaConnessione, and it is the connection BeginExecuteNonQuery later runs on.
        Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        ErroreConnessione = False

        Try

            Connessione.Open()

        Catch Errore As Exception

            ErroreConnessione = True

            StringaErrore_internal = Errore.Message

        End Try

        If ErroreConnessione Then

            ErroreFunzione_internal = True

        Else
            ' ****************************************************
            ' *** VERIFICA ESISTENZA DELLA STORED PROCEDURE ******
            ' ****************************************************

            StringaSQL_internal = "Select * from Sysobjects"

            ' The existence check still runs synchronously; only the procedure call itself is
            ' started asynchronously.
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' This uses the same bracket doubling as the synchronous method, for example a]b
            ' becomes [dbo].[a]]b].
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & Replace(NomeComando_internal, "]", "]]") & "]")

            Try

                TabellaSQL_internal = Comando.ExecuteReader()

            Catch Errore As Exception

                ErroreFunzione_internal = True

                StringaErrore_internal = Errore.Message

            End Try

            If ErroreFunzione_internal Then
            Else

                With TabellaSQL_internal

                    If .HasRows Then

                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else

                        ErroreFunzione_internal = True

                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader must be closed here too, before the procedure command starts on
                    ' this connection.
                    .Close()

                End With

            End If

            If ErroreFunzione_internal Then
            Else
                ' ******************************************
                ' *** ESECUZIONE STORED PROCEDURE **********
                ' ******************************************

                ' ******************************************
                ' *** COMANDI ESECUZIONE STORED PROCEDURE **
                ' ******************************************

                Try

                    Comando = New SqlCommand(NomeComando_internal, Connessione)

                    Comando.CommandType = CommandType.StoredProcedure

                Catch Errore As Exception

                    ErroreFunzione_internal = True

                    StringaErrore_internal = Errore.Message

                End Try

                If ErroreFunzione_internal Then

                Else
                    ' ********* PARAMETRI DI RITORNO ********

                    NomeParametroSQL_internal = "@Ritorno"
                    ' The parameter set is identical to the synchronous method, so a change in the
                    ' procedure's signature has to be made in both.
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    ' *************************************

                    ' ********* PARAMETRI DI INGRESSO *****

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                    ' *************************************

                    Try

                        ' BeginExecuteNonQuery returns at once with AR_ASINCRONA. An exception
                        ' while starting the call is reported like a failed execution, with code
                        ' 1001, and the wait is skipped.
                        AR_ASINCRONA = Comando.BeginExecuteNonQuery()

                    Catch Errore As Exception

                        ErroreFunzione_internal = True

                        NumeroErrore_internal = 1001

                        StringaErrore_internal = Errore.Message

                    End Try

                    If Not ErroreFunzione_internal Then

                        ' The wait receives AsyncQueryTimeOut_internal and
                        ' SleepThreadTimeOut_internal. True leads to EndExecuteNonQuery and
                        ' reading the results; False leads to the cancellation branch.
                        If SP_ASINCRONA.AttendiRitardoQueryAsincrona(AR_ASINCRONA, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then

                            Try

                                ' EndExecuteNonQuery must come before the outputs are read,
                                ' because their values are available only once the call completes.
                                ' A server error surfaces here as an exception and is mapped to
                                ' 1001, as in the synchronous method.
                                Comando.EndExecuteNonQuery(AR_ASINCRONA)

                            Catch Errore As Exception

                                ErroreFunzione_internal = True

                                NumeroErrore_internal = 1001

                                StringaErrore_internal = Errore.Message

                            End Try

                            If ErroreFunzione_internal Then

                            Else

                                Try

                                    NumeroErrore_internal = Comando.Parameters("@Ritorno").Value

                                Catch Errore As Exception

                                    ' A failed conversion of @Ritorno gives -1, which also skips
                                    ' the message lookup below.
                                    NumeroErrore_internal = -1

                                    StringaErrore_internal = Errore.Message

                                End Try

                                Try

                                    StringaErrore_internal = Comando.Parameters("@StringaErrore").Value

                                Catch Errore As Exception

                                    StringaErrore_internal = ""

                                End Try

                                ' The same positive-is-success rule applies, but the lookup is
                                ' inside the failure branch. So @Ritorno = 3 keeps the procedure's
                                ' own @StringaErrore text, 0 gets the looked-up description, and
                                ' -1 or -2 keep the procedure's text.
                                If NumeroErrore_internal > 0 Then

                                    ErroreFunzione_internal = False

                                Else

                                    ErroreFunzione_internal = True

                                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                        ' **********************************************
                                        ' *** DECODIFICA DEI MESSAGGI DI RITORNO *******
                                        ' **********************************************

                                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                                    End If

                                End If

                            End If

                        Else
                            ' AnnullaQueryAsincrona receives both the command and the pending
                            ' result.
                            SP_ASINCRONA.AnnullaQueryAsincrona(Comando, AR_ASINCRONA)

                            ErroreFunzione_internal = True

                            ' -1002 marks the timeout. The call is cancelled on this path, and
                            ' no output parameters are read before the connection is
                            ' closed.
                            NumeroErrore_internal = -1002

                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati

                        End If

                    End If

                End If

            End If

            ' The connection is closed after the success, failure and cancellation paths alike.
            Connessione.Close()

        End If

    End Sub

    '********************************************************************
    ' SPChiamataAggiungiChiamataDipendente350
    '
    ' StoredProcedure inserimento chiamate di servizio dipendenti ad altre chiamate di servizio
    '
    Friend Sub SPChiamataAggiungiChiamataDipendente350(
            ByVal NomeServer As String,
            ByVal NomeDataBase As String,
            ByVal SwTestaDirittiEsecuzione As Boolean,
            ByVal SIDOrganizzazione As Guid,
            ByVal ChiamataPrincipaleSIDTipoChiamata As SqlGuid,
            ByVal ChiamataPrincipaleAnnoRiferimento As Short,
            ByVal ChiamataPrincipaleNumeroChiamata As Integer,
            ByVal ChiamataDipendenteSIDTipoChiamata As SqlGuid,
            ByVal ChiamataDipendenteAnnoRiferimento As Short,
            ByVal ChiamataDipendenteNumeroChiamata As Integer,
            ByVal ChiamataDipendenteSIDSospensione As Guid,
            ByVal TestoWorkinfo As String,
            ByVal SwPublic As Boolean
        )
        ' Synchronous call of the procedure mapped to
        ' CodiceOggetto35.SPChiamataAggiungiChiamataDipendente, passing the keys of a principal
        ' call and a dependent call plus a suspension id, a work-info text and a public flag. The
        ' existence check, output parameters, error codes and message decoding follow the
        ' synchronous method above step for step.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean

        ' NomeComando_internal is overwritten, so after this call it holds this procedure's name,
        ' not the one the other methods set.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataAggiungiChiamataDipendente).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The synchronous connection string builder is used, as in the first method.
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ErroreConnessione = False

        Try

            Connessione.Open()

        Catch Errore As Exception

            ErroreConnessione = True

            StringaErrore_internal = Errore.Message

        End Try

        If ErroreConnessione Then

            ErroreFunzione_internal = True

        Else
            ' ****************************************************
            ' *** VERIFICA ESISTENZA DELLA STORED PROCEDURE ******
            ' ****************************************************

            StringaSQL_internal = "Select * from Sysobjects"

            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' The same existence check and bracket doubling are applied, now to this procedure's
            ' name.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & Replace(NomeComando_internal, "]", "]]") & "]")

            Try

                TabellaSQL_internal = Comando.ExecuteReader()

            Catch Errore As Exception

                ErroreFunzione_internal = True

                StringaErrore_internal = Errore.Message

            End Try

            If ErroreFunzione_internal Then
            Else

                With TabellaSQL_internal

                    If .HasRows Then

                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else

                        ErroreFunzione_internal = True

                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader is closed before this connection is reused for the procedure.
                    .Close()

                End With

            End If

            If ErroreFunzione_internal Then
            Else
                ' ******************************************
                ' *** ESECUZIONE STORED PROCEDURE **********
                ' ******************************************

                ' ******************************************
                ' *** COMANDI ESECUZIONE STORED PROCEDURE **
                ' ******************************************

                Try

                    ' Comando is replaced by the procedure command; if this step fails, no
                    ' parameters are bound.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)

                    Comando.CommandType = CommandType.StoredProcedure

                Catch Errore As Exception

                    ErroreFunzione_internal = True

                    StringaErrore_internal = Errore.Message

                End Try

                If ErroreFunzione_internal Then
                Else
                    ' ********* PARAMETRI DI RITORNO ********

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' The outputs match the other methods, so the result reading below can rely on
                    ' the same two names.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    ' *************************************

                    ' ********* PARAMETRI DI INGRESSO *********************

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    ' The two call-type keys are SqlGuid rather than Guid, so a caller can pass
                    ' SqlGuid.Null to send a database NULL for either one.
                    NomeParametroSQL_internal = "@ChiamataPrincipaleSIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataPrincipaleSIDTipoChiamata

                    ' Principal and dependent calls are each identified by type, year and number,
                    ' with the same SqlDbType choices as the first method.
                    NomeParametroSQL_internal = "@ChiamataPrincipaleAnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataPrincipaleAnnoRiferimento

                    NomeParametroSQL_internal = "@ChiamataPrincipaleNumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataPrincipaleNumeroChiamata

                    NomeParametroSQL_internal = "@ChiamataDipendenteSIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteSIDTipoChiamata

                    NomeParametroSQL_internal = "@ChiamataDipendenteAnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteAnnoRiferimento

                    NomeParametroSQL_internal = "@ChiamataDipendenteNumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteNumeroChiamata

                    ' The suspension id is a plain Guid, so this method cannot send it as NULL;
                    ' Guid.Empty is sent as an ordinary value.
                    NomeParametroSQL_internal = "@ChiamataDipendenteSIDSospensione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteSIDSospensione

                    ' No Size is set, so SqlClient infers the length from the string passed in
                    ' TestoWorkinfo.
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' SwPublic is sent as a bit, like the rights flag.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic
                    ' *************************************

                    Try

                        ' A failure while linking the calls comes back either as an exception,
                        ' mapped to 1001, or through @Ritorno and @StringaErrore.
                        Comando.ExecuteNonQuery()

                    Catch Errore As Exception

                        ErroreFunzione_internal = True

                        NumeroErrore_internal = 1001

                        StringaErrore_internal = Errore.Message

                    End Try

                    If ErroreFunzione_internal Then

                    Else

                        Try

                            ' A failed conversion here gives -1 and keeps the procedure's text
                            ' unlooked-up.
                            NumeroErrore_internal = Comando.Parameters("@Ritorno").Value

                        Catch Errore As Exception

                            NumeroErrore_internal = -1

                            StringaErrore_internal = Errore.Message

                        End Try

                        Try

                            StringaErrore_internal = Comando.Parameters("@StringaErrore").Value

                        Catch Errore As Exception

                            StringaErrore_internal = ""

                        End Try

                        ' As in the first method, a positive @Ritorno is success, and every code
                        ' except -1 and -2 has its text replaced by the looked-up description.
                        If NumeroErrore_internal > 0 Then

                            ErroreFunzione_internal = False

                        Else

                            ErroreFunzione_internal = True

                        End If

                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            ' **********************************************
                            ' *** DECODIFICA DEI MESSAGGI DI RITORNO *******
                            ' **********************************************

                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                        End If

                    End If

                End If

            End If

            ' Reached once the connection has opened, whether or not the procedure succeeded.
            Connessione.Close()

        End If

    End Sub

End Class

' Runs two call-management stored procedures against a chosen server and database, and leaves each
' outcome in the class's shared _internal fields for the caller to read afterwards. Every method
' follows the same path: set the command name and reset the error state, open a connection,
' confirm the procedure exists in dbo through sysobjects, bind parameters by name, execute, then
' turn the @Ritorno and @StringaErrore outputs into ErroreFunzione_internal, NumeroErrore_internal
' and StringaErrore_internal. Adding an accessory service comes in a blocking form and an _ASYNC
' form; removing a dependent call comes only in the _ASYNC form. The _ASYNC forms start the
' command with BeginExecuteNonQuery, wait through AttendiRitardoQueryAsincrona under
' AsyncQueryTimeOut_internal and SleepThreadTimeOut_internal, and hand the command to
' AnnullaQueryAsincrona when the wait does not complete. Because the state lives in instance
' fields, each call overwrites what the previous one left.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.CodiciErrore35
Imports LanleRix.StoredProcedures.CodiceOggetto35
Imports LanleRix.StoredProcedures.Certificato35
Imports LanleRix.StoredProcedures.FunzioniComuni35
Imports LanleRix.Tessere
Imports System.Threading
Imports System.Data.SqlTypes

Partial Public Class SP35


    '*************************************************************************
    '*************************************************************************
    '*************************************************************************
    ' PROCEDURE PER LA GESTIONE DELLA SERVER FARM
    ' QUESTE PROCEDURE ASINCRONE SONO DESTINATE A PARTIRE CONTEMPORANEAMENTE
    ' TRAMITE TASK E OCCUPANDO THREAD INDIPENDENTI DI ASP.NET. 
    ' BASTA UN CONNECTION TIMEOUT SUPERIORE AI 5 SECONDI PER OCCUPARE UN 
    ' THREAD DI ASP PER CIRCA 5 SECONDI. PER QUESTO MOTIVO TALE FUNZIONE ASINCRONA
    ' PUO' ESSERE UTILIZZATA SOLO IM PROCEDURE DESTINATE A LUNGO TEMPO DI ESECUZIONE
    '*************************************************************************
    '*************************************************************************
    '*************************************************************************
    Friend Sub SPChiamataRimuoviChiamataMiaDipendente350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal ChiamataPrincipaleSIDTipoChiamata As SqlGuid, ByVal ChiamataPrincipaleAnnoRiferimento As Short, ByVal ChiamataPrincipaleNumeroChiamata As Integer, ByVal ChiamataDipendenteSIDTipoChiamata As SqlGuid, ByVal ChiamataDipendenteAnnoRiferimento As Short, ByVal ChiamataDipendenteNumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        ' The object built here, given the connection timeout field, serves only the wait and
        ' cancel calls further down.
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' The command name comes from the schema entry for SPChiamataRimuoviChiamataMiaDipendente.
        ' The error flag and number are reset first, so a result from an earlier call on this
        ' instance never leaks into this one.
        NomeComando_internal = Schema_internal.OggettoDataBase(SPChiamataRimuoviChiamataMiaDipendente).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As SqlClient.SqlConnection
        ' The async variants build the connection string with StringaConnessioneAsincrona, while
        ' the blocking variant uses StringaConnessione.
        Connessione = New SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Dim ErroreLocale As Boolean
        ' A failed open skips everything else and ends in the final Else branch.
        ' ErroreFunzione_internal becomes True, StringaErrore_internal holds the exception text,
        ' and NumeroErrore_internal stays 0.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreLocale = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreLocale Then
            ' This is the existence check. QUOTENAME brackets the name and object_id resolves it
            ' in the dbo schema, so a database without this procedure returns no row instead of
            ' failing later at execution.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
            Dim ComandoSQL As New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ' The procedure name travels as a 128-character NVarChar parameter rather than being
            ' concatenated into the SQL text.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = NomeComando_internal
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' No row means the procedure is missing in this database. The failure carries
                    ' the not-available resource text, and NumeroErrore_internal is left at 0.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the stored procedure runs on the same
                    ' connection, since a SqlConnection allows only one open reader at a time
                    ' unless multiple active result sets are enabled.
                    .Close()
                End With
            End If


            If Not ErroreFunzione_internal Then


                Try
                    ' ComandoSQL is reused for the stored procedure call. With
                    ' CommandType.StoredProcedure the parameters below are matched by name, so the
                    ' order of the Add calls does not matter, but each name must match one the
                    ' procedure declares.
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try


                If Not ErroreFunzione_internal Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Because the direction is Output, the starting 0 here and the empty string
                    ' below are not sent to the server. The procedure writes its result code and
                    ' message into these two parameters, and they are read back after execution.
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output


                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The 4000 size caps the message the procedure can return at 4000 characters.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output


                    ' @SwTestaDirittiEsecuzione AS BIT,
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Each input is added with its type and then set through the collection by
                    ' name, which reaches the same SqlParameter that Add just returned.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    ' @SIDOrganizzazione AS UNIQUEIDENTIFIER,
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione


                    ' @ChiamataPrincipaleSIDTipoChiamata AS UNIQUEIDENTIFIER,
                    NomeParametroSQL_internal = "@ChiamataPrincipaleSIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The main and dependent call types arrive as SqlGuid, so a caller can pass
                    ' SqlGuid.Null to send NULL. The add methods below take a plain Guid for their
                    ' call type instead.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ChiamataPrincipaleSIDTipoChiamata


                    ' @ChiamataPrincipaleAnnoRiferimento AS SMALLINT,
                    NomeParametroSQL_internal = "@ChiamataPrincipaleAnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ChiamataPrincipaleAnnoRiferimento


                    ' @ChiamataPrincipaleNumeroChiamata AS INT,
                    NomeParametroSQL_internal = "@ChiamataPrincipaleNumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ChiamataPrincipaleNumeroChiamata


                    ' @ChiamataDipendenteSIDTipoChiamata AS UNIQUEIDENTIFIER,
                    NomeParametroSQL_internal = "@ChiamataDipendenteSIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteSIDTipoChiamata


                    ' @ChiamataDipendenteAnnoRiferimento AS SMALLINT,
                    NomeParametroSQL_internal = "@ChiamataDipendenteAnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteAnnoRiferimento


                    ' @ChiamataDipendenteNumeroChiamata AS INT,
                    NomeParametroSQL_internal = "@ChiamataDipendenteNumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteNumeroChiamata

                    '	@TestoWorkinfo AS TestoWorkinfo,
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' No size is set, so the NVarChar length is taken from the string value
                    ' passed.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo


                    '	@SwPublic AS BIT

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic


                    Dim ExecuteIAsyncResult As IAsyncResult
                    Dim ErroreAsincrono As Boolean

                    ExecuteIAsyncResult = Nothing
                    Try
                        ' Any exception while starting the command sets code 1001. The code is
                        ' positive, but it is still reported as an error, because the sign test
                        ' further down is reached only after a completed run.
                        ExecuteIAsyncResult = ComandoSQL.BeginExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        ' A True result is the completion path: only then are the outputs read.
                        ' False cancels the call and is reported as a timeout with -1002,
                        ' and the outputs are never read.
                        ErroreAsincrono = SP.AttendiRitardoQueryAsincrona(ExecuteIAsyncResult, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal)

                        If ErroreAsincrono Then
                            Try
                                ' Only on the completion path does EndExecuteNonQuery run. It
                                ' rethrows any server error raised during execution, which is then
                                ' recorded as 1001 and leaves the outputs unread.
                                ComandoSQL.EndExecuteNonQuery(ExecuteIAsyncResult)
                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try

                            If Not ErroreFunzione_internal Then
                                Try
                                    ' A DBNull or unreadable @Ritorno fails the conversion to
                                    ' Integer and becomes -1. The exception text stored here is
                                    ' then overwritten by the @StringaErrore read just below.
                                    NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                                Catch ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = ex.Message
                                End Try

                                Try
                                    ' If @StringaErrore comes back as DBNull, the conversion to
                                    ' String throws and the message becomes empty.
                                    StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                                Catch ex As Exception
                                    StringaErrore_internal = ""
                                End Try

                                ' Positive codes mean success. Zero or negative codes mean
                                ' failure: -1 and -2 keep the message the procedure returned, and
                                ' any other value has its message replaced by
                                ' StringaDescrizioneErrore35. For example, @Ritorno = 5 gives
                                ' success with the procedure's message, -2 gives failure with the
                                ' procedure's message, and -7 gives failure with the text looked
                                ' up for -7.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If
                                End If

                            End If

                        Else
                            SP.AnnullaQueryAsincrona(ComandoSQL, ExecuteIAsyncResult)
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati

                        End If

                    End If

                End If
            End If

            ' The connection is closed only on the path where it opened. Each error recorded in
            ' the fields above falls through to this line rather than returning early.
            Connessione.Close()

        Else
            ErroreFunzione_internal = True
        End If

    End Sub
    ''' <summary>
    ''' This is the blocking counterpart of the _ASYNC method below, with the same existence check
    ''' and parameters. ExecuteNonQuery waits on the calling thread, there is no cancel step, and no
    ''' -1002 outcome exists.
    ''' </summary>
    Friend Sub SPChiamataAggiungiServizioAccessorio350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDServizioAccessorio As Guid, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        NomeComando_internal = Schema_internal.OggettoDataBase(SPChiamataAggiungiServizioAccessorio).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As SqlClient.SqlConnection
        ' No CommandTimeout is set anywhere in this method, so the SqlCommand default applies to
        ' both the existence check and the procedure call.
        Connessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreLocale As Boolean
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreLocale = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreLocale Then
            ' This is the same dbo existence check as in the other methods. A missing procedure
            ' ends with the not-available resource message and NumeroErrore_internal left at 0.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
            Dim ComandoSQL As New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = NomeComando_internal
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
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If


            If Not ErroreFunzione_internal Then

                Try
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try


                If Not ErroreFunzione_internal Then

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output


                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output


                    ' @SwTestaDirittiEsecuzione AS BIT,
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    ' @SIDOrganizzazione AS UNIQUEIDENTIFIER,
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    ' @SIDTipoChiamata AS UNIQUEIDENTIFIER,
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    ' @AnnoRiferimento AS SMALLINT,
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    ' @NumeroChiamata AS INT,
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    ' @SIDServizioAccessorio AS UNIQUEIDENTIFIER,
                    NomeParametroSQL_internal = "@SIDServizioAccessorio"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDServizioAccessorio

                    '	@TestoWorkinfo AS TestoWorkinfo,
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo


                    '	@SwPublic AS BIT
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic


                    Try
                        ' Execution errors and server errors both surface here as exceptions. They
                        ' give code 1001 with the exception text, and the outputs are then not
                        ' read.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        Try
                            ' Outputs are read the same way as in the async variants: a DBNull
                            ' @Ritorno becomes -1, and a DBNull @StringaErrore becomes an empty
                            ' message.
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

                        ' The success flag follows the sign of the code: positive is success, zero
                        ' or negative is failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Unlike the async variants, this lookup sits outside the failure branch,
                        ' so for a positive code the procedure's message is also replaced by
                        ' StringaDescrizioneErrore35. For example, @Ritorno = 3 gives success with
                        ' the text looked up for 3, while -1 and -2 keep @StringaErrore.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If

                End If
            End If

            ' This is reached on every path that opened the connection, whether the procedure
            ' succeeded, returned an error or threw during execution.
            Connessione.Close()

        Else
            ErroreFunzione_internal = True
        End If

    End Sub
    ''' <summary>
    ''' This is the async form of the accessory-service add. It takes the same parameters as the
    ''' blocking method, but it is started with BeginExecuteNonQuery on the asynchronous connection
    ''' string and bounded by AsyncQueryTimeOut_internal.
    ''' </summary>
    Friend Sub SPChiamataAggiungiServizioAccessorio350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDServizioAccessorio As Guid, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Both add variants resolve the same schema entry, SPChiamataAggiungiServizioAccessorio.
        ' They call the same procedure and differ only in how they wait for it and how they decode
        ' a positive result.
        NomeComando_internal = Schema_internal.OggettoDataBase(SPChiamataAggiungiServizioAccessorio).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As SqlClient.SqlConnection
        Connessione = New SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Dim ErroreLocale As Boolean
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreLocale = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreLocale Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
            Dim ComandoSQL As New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = NomeComando_internal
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
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If


            If Not ErroreFunzione_internal Then
                Try
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try


                If Not ErroreFunzione_internal Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output


                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output


                    ' @SwTestaDirittiEsecuzione AS BIT,
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    ' @SIDOrganizzazione AS UNIQUEIDENTIFIER,
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    ' @SIDTipoChiamata AS UNIQUEIDENTIFIER,
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    ' @AnnoRiferimento AS SMALLINT,
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    ' @NumeroChiamata AS INT,
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    ' @SIDServizioAccessorio AS UNIQUEIDENTIFIER,
                    NomeParametroSQL_internal = "@SIDServizioAccessorio"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDServizioAccessorio

                    '	@TestoWorkinfo AS TestoWorkinfo,
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo


                    '	@SwPublic AS BIT
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic


                    Dim ExecuteIAsyncResult As IAsyncResult
                    Dim ErroreAsincrono As Boolean

                    ExecuteIAsyncResult = Nothing
                    Try
                        ' A failure to start is recorded as 1001 and skips the wait entirely, so
                        ' no cancel call is made for a command that never started.
                        ExecuteIAsyncResult = ComandoSQL.BeginExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        ' The wait is bounded by AsyncQueryTimeOut_internal and paced by
                        ' SleepThreadTimeOut_internal. A True result is the completion path, as in
                        ' the removal method above.
                        ErroreAsincrono = SP.AttendiRitardoQueryAsincrona(ExecuteIAsyncResult, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal)

                        If ErroreAsincrono Then
                            Try
                                ' EndExecuteNonQuery finishes the command and rethrows any server
                                ' error, which is recorded as 1001.
                                ComandoSQL.EndExecuteNonQuery(ExecuteIAsyncResult)
                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try

                            If Not ErroreFunzione_internal Then
                                Try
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

                                ' Decoding matches the removal method: success only for a positive
                                ' code, and the looked-up description only for failures other than
                                ' -1 and -2.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If
                                End If

                            End If

                        Else
                            ' On the timeout path, the started command is passed to
                            ' AnnullaQueryAsincrona with its IAsyncResult before the connection is
                            ' closed below, and the outputs are left unread. The caller sees -1002
                            ' and the time-limit resource text, with ErroreFunzione_internal
                            ' forced True.
                            SP.AnnullaQueryAsincrona(ComandoSQL, ExecuteIAsyncResult)
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati

                        End If

                    End If

                End If
            End If

            ' This is reached after success, a procedure error or a timeout alike, so the
            ' connection opened above is released in each recorded case.
            Connessione.Close()

        Else
            ' Only a failed open lands here. The exception text was already stored when Open
            ' threw, and NumeroErrore_internal keeps the 0 set at the start.
            ErroreFunzione_internal = True
        End If

    End Sub

End Class

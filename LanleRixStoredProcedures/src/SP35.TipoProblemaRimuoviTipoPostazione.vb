' Calls four stored procedures through SqlClient, each from its own Friend Sub with the same
' sequence. Each Sub looks up the procedure name in Schema_internal by a CodiceOggetto35 code and
' opens a connection built by StringaConnessione. It then checks in Sysobjects that a dbo object
' with that name exists and calls it with the output parameters @Ritorno and @StringaErrore, the
' rights flag, the organization GUID and the Sub's own GUID arguments. No Sub returns a value;
' each leaves its outcome in the class-level fields ErroreFunzione_internal, NumeroErrore_internal
' and StringaErrore_internal for the caller to read afterwards, and the next call overwrites them.
' Because the command name, the reader and the parameter work fields are also shared, overlapping
' calls on the same SP35 state would overwrite one another's results.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports LanleRix.StoredProcedures.FunzioniComuni35
Imports Microsoft.VisualBasic

Partial Public Class SP35

#Region " Variabili globali per Classe "
#End Region

#Region " SPTipoProblema1RimuoviTipoPostazioneAutorizzato "
    Friend Sub SPTipoProblema1RimuoviTipoPostazioneAutorizzato350(ByVal NomeServer As String, _
                        ByVal NomeDataBase As String, _
                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                        ByVal SIDOrganizzazione As System.Guid, _
                        ByVal TipoProblema1 As System.Guid, _
                        ByVal TipoPostazione As System.Guid)


        ' Every later step uses this one value: the existence check, the command text and the
        ' error description lookup. A wrong entry in Schema_internal therefore surfaces as the
        ' not-available message from the Sysobjects check rather than as an exception.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1RimuoviTipoPostazioneAutorizzato).NomeOggetto

        ' These fields outlive the call, so they are reset here. The reader step below sets the
        ' flag only on failure, so a True left over from a previous call would skip the procedure
        ' call entirely.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection is only created here; StringaConnessione builds its string from the
        ' server and database names, and opening happens in the Try below.
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand
        ' SwErrore is local and starts False; it records only an Open failure, separately from the
        ' shared flag.
        Dim SwErrore As Boolean

        ' An Open failure is caught, not rethrown: its message is kept and control goes to the
        ' Else branch at the end, which sets ErroreFunzione_internal.
        Try
            Connessione.Open()
        Catch exc As Exception
            SwErrore = True
            StringaErrore_internal = exc.Message
        End Try

        If Not SwErrore Then
            ' object_id returns NULL when no dbo object of that name exists, so the query yields
            ' zero rows and the method stops with the version message instead of failing inside
            ' ExecuteNonQuery. For a name X the server evaluates object_id(N'[dbo].[X]').
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"


            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' The name travels as a parameter and is joined into the bracketed dbo identifier on
            ' the server, not spliced into the SQL text on the client.
            Comando.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)
            Try
                ' The reader goes into the shared field TabellaSQL_internal; if this throws, the
                ' flag becomes True and the HasRows test below is skipped.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch exc As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = exc.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Any row means the object exists; the message text left from a previous call
                    ' is cleared so a successful run starts with an empty string.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader must be closed before the next command runs on this connection:
                    ' without multiple active result sets, an open reader makes the
                    ' ExecuteNonQuery below throw.
                    .Close()
                End With
            End If


            If Not ErroreFunzione_internal Then
                Try
                    ' Comando is replaced by a new command on the same open connection, so the
                    ' check query and its @NomeOggetto parameter are not carried over.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    ' With StoredProcedure the text is taken as the procedure name and parameters
                    ' bind by name. The order they are added below does not matter, but each name
                    ' must match a parameter the procedure declares.
                    Comando.CommandType = CommandType.StoredProcedure
                Catch exc As Exception
                    'Errore 
                    ErroreFunzione_internal = True
                    StringaErrore_internal = exc.Message
                End Try

                If Not ErroreFunzione_internal Then

                    '   valorizzazione dei parametri della stored

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ' @Ritorno is read back after execution, and its value alone decides success
                    ' or failure below.
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An output NVarChar needs an explicit Size or SqlClient rejects the command;
                    ' 4000 is the largest non-max nvarchar length, and longer text from the
                    ' procedure is cut to it.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    ' comunico alla stored se deve testare i diritti di esecuzione di chi esegue la stored
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The Boolean goes as a bit, True as 1 and False as 0; what the procedure does
                    ' with it is decided on the server.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    'inseriamo identificativo dell'organizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    ' inseriamo l'identificativo del Tipo Problema
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                    'inseriamo codice della postazione
                    NomeParametroSQL_internal = "@SIDTipoPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoPostazione


                    Try
                        ' The row count returned here is ignored; the result comes back only
                        ' through the output parameters. On an exception the code 1001 and the
                        ' exception message are kept, and because the flag is now True the output
                        ' parameters are not read and no description is looked up.
                        Comando.ExecuteNonQuery()
                    Catch exc As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = exc.Message
                    End Try
                    If Not ErroreFunzione_internal Then

                        '       Carica l'eventuale codice di errore tornato dalla stored
                        'e la stringa di errore associata

                        Try
                            ' CInt throws on DBNull, for example when the procedure never assigns
                            ' @Ritorno; the catch turns that into -1.
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch exc As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = exc.Message
                        End Try


                        Try
                            ' CStr of DBNull also throws, so a NULL @StringaErrore becomes an
                            ' empty string. This read runs after the @Ritorno read and replaces
                            ' any message that step stored.
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)

                        Catch exc As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Only a positive code counts as success. For @Ritorno 3 the flag is
                        ' False; 0, any negative code and the -1 from a failed read all set it
                        ' True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' For every code except -1 and -2, the text from @StringaErrore is
                        ' replaced by StringaDescrizioneErrore35's description for this procedure
                        ' and code, even on success. Example: @Ritorno 0 gives flag True plus the
                        ' description for code 0, while -1 keeps the procedure's own text.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If


                    End If

                End If


            End If

            ' The connection is closed only on this path, after every outcome of the check and the
            ' call.
            Connessione.Close()
        Else

            ' Reached only when Open threw. StringaErrore_internal already holds that exception's
            ' message, and NumeroErrore_internal stays 0.
            ErroreFunzione_internal = True

        End If

    End Sub
#End Region ' SPTipoProblema1RimuoviTipoPostazioneAutorizzato

#Region " SPTipoProblema2RimuoviTipoPostazioneAutorizzato "
    Friend Sub SPTipoProblema2RimuoviTipoPostazioneAutorizzato350(ByVal NomeServer As String, _
                        ByVal NomeDataBase As String, _
                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                        ByVal SIDOrganizzazione As System.Guid, _
                        ByVal TipoProblema1 As System.Guid, _
                        ByVal TipoProblema2 As System.Guid, _
                        ByVal TipoPostazione As System.Guid)


        ' A different CodiceOggetto35 entry selects the procedure; the existence check and the
        ' description lookup use this name too.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2RimuoviTipoPostazioneAutorizzato).NomeOggetto

        ' The reset is needed for the same reason as in the first variant: the checks below test
        ' the flag without setting it to False first.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand
        Dim SwErrore As Boolean

        Try
            Connessione.Open()
        Catch exc As Exception
            SwErrore = True
            StringaErrore_internal = exc.Message
        End Try

        ' With the connection open, the Sysobjects lookup runs first, so a database lacking this
        ' procedure never reaches the parameter setup.
        If Not SwErrore Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"


            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)
            Try
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch exc As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = exc.Message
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

                    ' This close must precede the stored procedure call on the same connection.
                    .Close()
                End With
            End If


            If Not ErroreFunzione_internal Then
                Try
                    ' If building the command throws, the flag turns True and all parameter setup
                    ' and execution are skipped, but the connection is still closed below.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch exc As Exception
                    'Errore 
                    ErroreFunzione_internal = True
                    StringaErrore_internal = exc.Message
                End Try

                If Not ErroreFunzione_internal Then

                    '   valorizzazione dei parametri della stored

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Size 4000 here bounds how much of the procedure's message can come back.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    ' comunico alla stored se deve testare i diritti di esecuzione di chi esegue la stored
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    'inseriamo identificativo dell'organizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    ' inseriamo l'identificativo del Tipo Problema 1
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema1
                    ' inseriamo l'identificativo del Tipo Problema 2
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Both TipoProblema GUIDs are passed as given; any relation between them is
                    ' checked only by the procedure.
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema2

                    'inseriamo codice della postazione
                    NomeParametroSQL_internal = "@SIDTipoPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoPostazione


                    Try
                        ' An exception here stores 1001 and skips reading @Ritorno and
                        ' @StringaErrore entirely.
                        Comando.ExecuteNonQuery()
                    Catch exc As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = exc.Message
                    End Try
                    If Not ErroreFunzione_internal Then

                        '       Carica l'eventuale codice di errore tornato dalla stored
                        'e la stringa di errore associata

                        Try
                            ' A non-numeric or NULL @Ritorno yields -1, which later keeps the
                            ' procedure's own message instead of a looked-up description.
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch exc As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = exc.Message
                        End Try


                        Try
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)

                        Catch exc As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' A positive @Ritorno is success; zero is treated as failure here, the
                        ' same as a negative value.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' With -2, as with -1, StringaErrore_internal keeps whatever
                        ' @StringaErrore held.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If


                    End If

                End If


            End If

            Connessione.Close()
        Else

            ' Only a failed Open leads here; no database command was created.
            ErroreFunzione_internal = True

        End If

    End Sub
#End Region ' SPTipoProblema2RimuoviTipoPostazioneAutorizzato

#Region " SPTipoProblema3RimuoviTipoPostazioneAutorizzato "
    Friend Sub SPTipoProblema3RimuoviTipoPostazioneAutorizzato350(ByVal NomeServer As String, _
                        ByVal NomeDataBase As String, _
                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                        ByVal SIDOrganizzazione As System.Guid, _
                        ByVal TipoProblema1 As System.Guid, _
                        ByVal TipoProblema2 As System.Guid, _
                        ByVal TipoProblema3 As System.Guid, _
                        ByVal TipoPostazione As System.Guid)


        ' The name for this variant comes from its own CodiceOggetto35 entry, so it can be missing
        ' in a database that has the other procedures.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3RimuoviTipoPostazioneAutorizzato).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand
        Dim SwErrore As Boolean

        Try
            Connessione.Open()
        Catch exc As Exception
            SwErrore = True
            StringaErrore_internal = exc.Message
        End Try

        If Not SwErrore Then
            ' Zero rows from this query sets the resource message
            ' Procedura_non_disponibile_per_questa_versione and no further command runs.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"


            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)
            Try
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch exc As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = exc.Message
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

                    ' Closing here frees the connection for the procedure call and releases the
                    ' reader held in the shared field.
                    .Close()
                End With
            End If


            If Not ErroreFunzione_internal Then
                Try
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch exc As Exception
                    'Errore 
                    ErroreFunzione_internal = True
                    StringaErrore_internal = exc.Message
                End Try

                If Not ErroreFunzione_internal Then

                    '   valorizzazione dei parametri della stored

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' Output direction means the server writes this value; it is read back only
                    ' after a successful ExecuteNonQuery.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    ' comunico alla stored se deve testare i diritti di esecuzione di chi esegue la stored
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    'inseriamo identificativo dell'organizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    ' inseriamo l'identificativo del Tipo Problema 1
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema1
                    ' inseriamo l'identificativo del Tipo Problema 2
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema2
                    ' inseriamo l'identificativo del Tipo Problema 3
                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Added after the two earlier levels, but since binding is by name its
                    ' position among the parameters has no effect.
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema3

                    'inseriamo codice della postazione
                    NomeParametroSQL_internal = "@SIDTipoPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoPostazione


                    Try
                        ' The call runs only after every parameter above is set; a missing or
                        ' misnamed parameter surfaces as an exception here and maps to 1001.
                        Comando.ExecuteNonQuery()
                    Catch exc As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = exc.Message
                    End Try
                    If Not ErroreFunzione_internal Then

                        '       Carica l'eventuale codice di errore tornato dalla stored
                        'e la stringa di errore associata

                        Try
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch exc As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = exc.Message
                        End Try


                        Try
                            ' Whatever the procedure wrote is read even on failure codes, so it
                            ' remains available when the code is -1 or -2.
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)

                        Catch exc As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' For example, @Ritorno 1 leaves the flag False, while -5 sets it True and
                        ' then gets a looked-up description, since -5 is neither -1 nor -2.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' The lookup keys on both the procedure name and the code, so the same
                        ' number can describe different outcomes for different procedures.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If


                    End If

                End If


            End If

            ' Reached after the check and the call, whatever their outcome, so the connection
            ' opened above is released here.
            Connessione.Close()
        Else

            ' Sets the failure flag for the Open error recorded in the first Try.
            ErroreFunzione_internal = True

        End If

    End Sub
#End Region ' SPTipoProblema3RimuoviTipoPostazioneAutorizzato

#Region " SPTipoProblema1AggiungiPostazioneAutorizzata "
    Friend Sub SPTipoProblema1AggiungiPostazioneAutorizzata350(ByVal NomeServer As String, _
                        ByVal NomeDataBase As String, _
                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                        ByVal SIDOrganizzazione As System.Guid, _
                        ByVal TipoProblema1 As System.Guid, ByVal Postazione As System.Guid)


        ' This code and the name it yields differ from the three methods above, so the Sysobjects
        ' check here tests a different object.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1AggiungiPostazioneAutorizzata).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand
        Dim SwErrore As Boolean

        Try
            Connessione.Open()
        Catch exc As Exception
            SwErrore = True
            ' Only the message is kept; NumeroErrore_internal stays at the 0 set just above.
            StringaErrore_internal = exc.Message

        End Try

        If Not SwErrore Then
            StringaSQL_internal = "Select * from Sysobjects"
            ' The same existence query as in the other methods, evaluated here for this method's
            ' procedure name.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"


            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)
            Try
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch exc As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = exc.Message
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

                    ' The reader is closed whether or not a row was found, so the connection is
                    ' free again before the procedure call.
                    .Close()
                End With

            End If

            If Not ErroreFunzione_internal Then
                Try
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    ' The procedure name from Schema_internal becomes the command text.
                    Comando.CommandType = CommandType.StoredProcedure
                Catch exc As Exception
                    'Errore 
                    ErroreFunzione_internal = True
                    StringaErrore_internal = exc.Message
                End Try

                If Not ErroreFunzione_internal Then

                    '   valorizzazione dei parametri della stored

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The empty starting value is overwritten by the procedure's output when the
                    ' call succeeds.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    ' comunico alla stored se deve testare i diritti di esecuzione di chi esegue la stored
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    'inseriamo identificativo dell'organizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    ' inseriamo l'identificativo del Tipo Problema
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                    'inseriamo codice della postazione
                    NomeParametroSQL_internal = "@SIDPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' @SIDPostazione takes the Postazione argument; a procedure declaring
                    ' @SIDTipoPostazione instead would reject this call.
                    Comando.Parameters(NomeParametroSQL_internal).Value = Postazione

                    Try
                        ' A failure here records code 1001 with the exception text, and that text
                        ' is not replaced by a description.
                        Comando.ExecuteNonQuery()
                    Catch exc As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = exc.Message
                    End Try
                    If Not ErroreFunzione_internal Then

                        '       Carica l'eventuale codice di errore tornato dalla stored
                        'e la stringa di errore associata

                        Try
                            ' The conversion happens inside its own Try, so a bad @Ritorno does
                            ' not stop the message read that follows.
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch exc As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = exc.Message
                        End Try


                        Try
                            ' Reading the message after the code means this value wins over any
                            ' text stored by a failed @Ritorno read.
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)

                        Catch exc As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' The flag depends only on the sign of the code, not on whether
                        ' @StringaErrore is empty.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            ' Codes -1 and -2 skip this lookup; any other value, positive or not,
                            ' replaces the text with the description for this procedure.
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If


                    End If

                End If

            End If

            ' The connection is closed here after both the success and the failure paths of the
            ' call.
            Connessione.Close()

        Else

            ' Reached when Open failed; the rest of the method is skipped and only the flag and
            ' the Open message describe the outcome.
            ErroreFunzione_internal = True

        End If

    End Sub
#End Region ' SPTipoProblema1AggiungiPostazioneAutorizzata

End Class

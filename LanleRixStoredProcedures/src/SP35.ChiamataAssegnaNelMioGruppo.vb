' Runs two SQL Server stored procedures that assign a call record: one takes the call key plus
' support group identifiers, the other assigns into the caller's own group and comes in a blocking
' and an asynchronous form. Each method follows the same path: open a connection, check Sysobjects
' that the procedure exists, build a command with two output parameters and then the inputs,
' execute it, and turn @Ritorno and @StringaErrore into the outcome. Nothing is returned. The
' outcome stays in ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal,
' which later calls on the same instance overwrite, so callers read them right after each call.
Imports System.Data.SqlClient

Partial Public Class SP35


#Region " Variabili interne private WriteOnly "



#End Region


#Region " Subroutine SP di connessione friend "


#Region " Tabella Cht_Chiamata "


    ''' <summary>
    ''' Assegna in modo atomico una chiamata (ricercata) ad un gruppo Supporto. Solo se il gruppo non ha impegni per la chiamata
    ''' </summary>
    Friend Sub SPChiamataAssegna350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid, ByVal SIDOperatoreAssegnato() As Byte, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        ' SwErrore records only a failed Open. Every later failure in this method is recorded in
        ' ErroreFunzione_internal instead, which decides whether each following step runs.
        Dim SwErrore As Boolean
        ' ResultQuery holds the handle returned by BeginExecuteNonQuery. The same handle goes to
        ' the wait call and then to either EndExecuteNonQuery or the cancel call.
        Dim ResultQuery As IAsyncResult
        ' SPUtils is used only for the two calls around the asynchronous execution: waiting on
        ' ResultQuery and cancelling it when the wait gives up.
        Dim SPUtils As New SP(ConnectionTimeOut_internal)
        ' Nome del comando
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataAssegna).NomeOggetto
        ' Inizializzazione variabili
        ErroreFunzione_internal = False
        ' The error number starts at 0 and the flag starts at False, so a previous call's outcome
        ' is not carried over. StringaErrore_internal is not reset here; each path that ends the
        ' method writes it.
        NumeroErrore_internal = 0
        ' Uses the asynchronous connection string builder, while the blocking variant uses
        ' StringaConnessione. The Begin/End calls below are made only on connections built this
        ' way.
        Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try
            ' If Open throws, NumeroErrore_internal stays 0 and StringaErrore_internal keeps the
            ' exception text. The final Else then sets the error flag without touching the
            ' connection again.
            Connessione.Open()
        Catch Eccezione As Exception
            SwErrore = True
            StringaErrore_internal = Eccezione.Message
        End Try
        If Not SwErrore Then
            ' Verifica la presenza della stored procedure
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id returns NULL for an unknown name, so a row comes back only if [dbo].[name]
            ' exists. The name is bound as a parameter and joined inside the SQL text, not in the
            ' VB string.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeOggetto + N']')"
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)
            Try
                ' The reader is kept in the shared TabellaSQL_internal field. A failure here sets
                ' the flag, which skips the HasRows test and every later step.
                TabellaSQL_internal = Comando.ExecuteReader
            Catch Eccezione As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Eccezione.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Only the presence of a row matters, not its content. No row means the
                    ' procedure is missing from this database, and the method stops with the
                    ' resource message.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader before the next command is needed because a SqlConnection
                    ' without multiple active result sets refuses a new command while a reader is
                    ' still open on it.
                    .Close()
                End With
            End If
            'Dichiarazione ed inizializzazione comando
            If Not ErroreFunzione_internal Then
                Try
                    ' The command text is only the procedure name. CommandType.StoredProcedure
                    ' makes SqlClient call it as a procedure and bind the parameters by their
                    ' names, not by the order of the Add calls.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Eccezione As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Eccezione.Message
                End Try
                If Not ErroreFunzione_internal Then
                    ' === PARAMETRI IN INPUT
                    ' Parametri di ritorno della funzione
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' @Ritorno carries the procedure's result code. Below, a value above zero
                    ' means success and zero or less means failure.
                    ParametroSQL_internal.Direction = Data.ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size, or ADO.NET
                    ' rejects the command. 4000 is the longest nvarchar without max, so longer
                    ' texts from the procedure are truncated.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = Data.ParameterDirection.Output
                    ' Parametri di input della funzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Each value is set through the collection indexer by name. That reaches the
                    ' same parameter object that Add just returned into ParametroSQL_internal.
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
                    ' SmallInt matches the Short argument, so any value in -32768..32767 passes
                    ' through unchanged.
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2
                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto
                    NomeParametroSQL_internal = "@SIDOperatoreAssegnato"
                    ' The operator identifier is sent as a raw byte array typed Image. A Nothing
                    ' array is assigned as is, with no conversion to DBNull.Value.
                    TipoParametroSQL_internal = SqlDbType.Image
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOperatoreAssegnato
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    ' No Size is set for this input, so SqlClient sizes it from the length of the
                    ' string it receives.
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic
                    ' === Esecuzione della query 
                    Try
                        ' BeginExecuteNonQuery returns at once with a handle, and the procedure
                        ' keeps running on the server. A throw here skips the wait and the output
                        ' reading.
                        ResultQuery = Comando.BeginExecuteNonQuery
                    Catch Eccezione As Exception
                        ErroreFunzione_internal = True
                        ' 1001 marks an exception raised in the client call rather than a code
                        ' from the procedure. Although it is above zero, the flag is already True,
                        ' so the success rule for @Ritorno is not applied to it.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Eccezione.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        ' CShort raises OverflowException for a timeout above 32767, and this line
                        ' is outside any Try. A False result is handled as a timeout in the Else
                        ' branch.
                        If SPUtils.AttendiRitardoQueryAsincrona(ResultQuery, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) Then
                            Try
                                ' EndExecuteNonQuery completes the call and fills the output
                                ' parameters. It also rethrows errors the procedure raised on the
                                ' server, which end up as 1001 here.
                                Comando.EndExecuteNonQuery(ResultQuery)
                            Catch Eccezione As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = Eccezione.Message
                            End Try
                            If Not ErroreFunzione_internal Then
                                Try
                                    ' If the procedure left @Ritorno NULL, CInt of DBNull throws
                                    ' InvalidCastException, and the number becomes -1.
                                    NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                                Catch Eccezione As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = Eccezione.Message
                                End Try
                                Try
                                    ' This read runs even after the -1 case, so the conversion
                                    ' message from the previous step is replaced by the
                                    ' procedure's text. A NULL @StringaErrore makes CStr throw,
                                    ' which leaves an empty string.
                                    StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                                Catch Eccezione As Exception
                                    StringaErrore_internal = ""
                                End Try
                                ' Worked example: @Ritorno = 3 gives success and keeps the
                                ' procedure's text; @Ritorno = 0 or -5 gives failure.
                                If NumeroErrore_internal > 0 Then
                                    ' Tutto ok
                                    ErroreFunzione_internal = False
                                Else
                                    ' Errore
                                    ErroreFunzione_internal = True
                                    ' For -1 and -2 the text already in StringaErrore_internal is
                                    ' kept. For any other failure code, such as 0 or -5, the text
                                    ' is replaced by the description looked up for that code cast
                                    ' to CodiciErrore35.
                                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                    End If
                                End If
                            End If
                        Else
                            ' The query is cancelled before the flags are set. The method then
                            ' falls through to close the connection, the same as the completed
                            ' path.
                            SPUtils.AnnullaQueryAsincrona(Comando, ResultQuery)
                            ' La query è andata in time out
                            ErroreFunzione_internal = True
                            ' -1002 marks the timeout. The call is cancelled on this path, and the
                            ' output parameters are never read.
                            NumeroErrore_internal = -1002
                            ' The timeout text replaces whatever StringaErrore_internal held,
                            ' which was the empty string set after the Sysobjects check.
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            ' Close is reached on each path after a successful Open, unless an unhandled exception
            ' leaves the method, such as the CShort overflow above.
            Connessione.Close()
        Else
            ' Connessione non riuscita
            ErroreFunzione_internal = True
        End If
    End Sub


    ''' <summary>
    ''' Assegna nel caso il gruppo abbia già impegni per una chiamata, buttando via quelli
    ''' </summary>
    Friend Sub SPChiamataAssegnaNelMioGruppo350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDOperatoreAssegnato() As Byte, ByVal TestoWorkInfo As String, ByVal SwPublic As Boolean)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        ' As in the asynchronous variants, SwErrore covers only Open. This method needs no
        ' ResultQuery or SPUtils because execution blocks until the procedure ends.
        Dim SwErrore As Boolean
        ' Nome del comando
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataAssegnaNelMioGruppo).NomeOggetto
        ' Inizializzazione variabili
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' Uses the plain connection string. No AsyncQueryTimeOut_internal applies here; the wait
        ' is limited only by the command's CommandTimeout, which this code leaves at its default.
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch Eccezione As Exception
            SwErrore = True
            StringaErrore_internal = Eccezione.Message
        End Try
        If Not SwErrore Then
            ' Verifica la presenza della stored procedure
            StringaSQL_internal = "Select * from Sysobjects"
            ' Same existence check as the other methods: a row comes back only when [dbo].[name]
            ' resolves to an object.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeOggetto + N']')"
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)
            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch Eccezione As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Eccezione.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' With no row, the message says the procedure is not available, and command
                    ' building is skipped.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the procedure command runs on the same
                    ' connection.
                    .Close()
                End With
            End If
            'Dichiarazione ed inizializzazione comando
            If Not ErroreFunzione_internal Then
                Try
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Eccezione As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Eccezione.Message
                End Try
                ' Parametri in INPUT
                If Not ErroreFunzione_internal Then
                    ' Parametri di ritorno della funzione
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' The output parameters are added first, in the same way as the inputs.
                    ' Binding is by name, so their position in the list has no effect on the call.
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = Data.ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Output text is capped at 4000 characters; a longer message from the
                    ' procedure would be truncated.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = Data.ParameterDirection.Output
                    ' Parametri di input della funzione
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
                    NomeParametroSQL_internal = "@SIDOperatoreAssegnato"
                    TipoParametroSQL_internal = SqlDbType.Image
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Same rule as in the asynchronous variants: the byte array is passed
                    ' untouched, and a Nothing value is not turned into DBNull.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOperatoreAssegnato
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic
                    ' === Esecuzione della query 
                    Try
                        ' The call blocks the current thread until the procedure ends. Server
                        ' errors come back as exceptions, recorded with number 1001 and the
                        ' exception message.
                        Comando.ExecuteNonQuery()
                    Catch Eccezione As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Eccezione.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            ' A NULL result code fails CInt and is recorded as -1. That value
                            ' keeps the procedure's own text in the translation step below.
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch Eccezione As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Eccezione.Message
                        End Try
                        Try
                            ' This read overwrites the conversion message from the step before. A
                            ' NULL value leaves an empty string.
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch Eccezione As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' The same sign rule as the other methods decides the flag: above zero is
                        ' success, otherwise failure.
                        If NumeroErrore_internal > 0 Then
                            ' Tutto ok
                            ErroreFunzione_internal = False
                        Else
                            ' Errore
                            ErroreFunzione_internal = True
                        End If
                        ' Here the lookup sits outside the Else, so it also runs after success.
                        ' With @Ritorno = 1 the text becomes the description of code 1, while the
                        ' asynchronous variants keep the procedure's own text whenever the code is
                        ' above zero.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' The connection is closed on each handled path after a successful Open. There is no
            ' Finally, so an unhandled throw would skip this line.
            Connessione.Close()
        Else
            ' Connessione non riuscita
            ErroreFunzione_internal = True
        End If
    End Sub


    ''' <summary>
    ''' Assegna nel caso il gruppo abbia già impegni per una chiamata, buttando via quelli
    ''' </summary>
    Friend Sub SPChiamataAssegnaNelMioGruppo350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDOperatoreAssegnato() As Byte, ByVal TestoWorkInfo As String, ByVal SwPublic As Boolean)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim SwErrore As Boolean
        Dim ResultQuery As IAsyncResult
        ' Built with ConnectionTimeOut_internal and used only for the wait on ResultQuery and the
        ' cancel call on timeout.
        Dim SPUtils As New SP(ConnectionTimeOut_internal)
        ' Nome del comando
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataAssegnaNelMioGruppo).NomeOggetto
        ' Inizializzazione variabili
        ErroreFunzione_internal = False
        ' Same reset as the other methods. StringaErrore_internal still carries the previous
        ' call's text until one of the paths below writes it.
        NumeroErrore_internal = 0
        ' The asynchronous connection string is required because this method calls
        ' BeginExecuteNonQuery on the connection.
        Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch Eccezione As Exception
            SwErrore = True
            StringaErrore_internal = Eccezione.Message
        End Try
        If Not SwErrore Then
            ' Verifica la presenza della stored procedure
            StringaSQL_internal = "Select * from Sysobjects"
            ' The procedure name comes from the SPChiamataAssegnaNelMioGruppo object code, so the
            ' check and the call below use the same name as the blocking variant.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeOggetto + N']')"
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)
            Try
                ' A throw from the lookup is recorded in the error flag, which skips the rest of
                ' the method except the Close.
                TabellaSQL_internal = Comando.ExecuteReader
            Catch Eccezione As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Eccezione.Message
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
                    ' Closed before the stored procedure command is created, so the connection has
                    ' no open reader when the procedure runs.
                    .Close()
                End With
            End If
            'Dichiarazione ed inizializzazione comando
            If Not ErroreFunzione_internal Then
                Try
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Eccezione As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Eccezione.Message
                End Try
                ' Parametri in INPUT
                If Not ErroreFunzione_internal Then
                    ' Parametri di ritorno della funzione
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' These parameters match the blocking variant one for one, so a change to the
                    ' procedure's signature has to be made in both methods.
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = Data.ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = Data.ParameterDirection.Output
                    ' Parametri di input della funzione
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
                    NomeParametroSQL_internal = "@SIDOperatoreAssegnato"
                    TipoParametroSQL_internal = SqlDbType.Image
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOperatoreAssegnato
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic
                    ' === Esecuzione della query 
                    Try
                        ' The call starts and returns at once. A throw here is recorded as 1001
                        ' and leaves ResultQuery unused.
                        ResultQuery = Comando.BeginExecuteNonQuery
                    Catch Eccezione As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Eccezione.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        ' Waits up to AsyncQueryTimeOut_internal, converted with CShort, which
                        ' overflows above 32767 outside any Try. A False result leads to
                        ' cancellation.
                        If SPUtils.AttendiRitardoQueryAsincrona(ResultQuery, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) Then
                            Try
                                ' Completes the server call and fills the output parameters. An
                                ' error raised by the procedure surfaces here as an exception and
                                ' becomes 1001.
                                Comando.EndExecuteNonQuery(ResultQuery)
                            Catch Eccezione As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = Eccezione.Message
                            End Try
                            If Not ErroreFunzione_internal Then
                                Try
                                    ' NULL or unconvertible values give -1. That code keeps
                                    ' whatever text the next read loads, rather than a looked-up
                                    ' description.
                                    NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                                Catch Eccezione As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = Eccezione.Message
                                End Try
                                Try
                                    ' An empty string replaces a NULL message, so
                                    ' StringaErrore_internal is never left as Nothing on this
                                    ' path.
                                    StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                                Catch Eccezione As Exception
                                    StringaErrore_internal = ""
                                End Try
                                If NumeroErrore_internal > 0 Then
                                    ' Tutto ok
                                    ErroreFunzione_internal = False
                                Else
                                    ' Errore
                                    ErroreFunzione_internal = True
                                    ' Example: @Ritorno = -2 keeps the procedure's text, while
                                    ' @Ritorno = -7 is replaced by the description of that code
                                    ' for this procedure name.
                                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                    End If
                                End If
                            End If
                        Else
                            ' The query is cancelled, the output parameters are never read, and
                            ' the result becomes -1002 with the timeout message, the same as the
                            ' first method.
                            SPUtils.AnnullaQueryAsincrona(Comando, ResultQuery)
                            ' La query è andata in time out
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            ' Closing here releases the connection on each handled path, including the timeout and
            ' a missing procedure.
            Connessione.Close()
        Else
            ' Connessione non riuscita
            ErroreFunzione_internal = True
        End If
    End Sub


#End Region


#End Region


End Class

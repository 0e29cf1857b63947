' Runs three SQL Server stored procedures against a record identified by organization, type, year
' and number, and reports each outcome through the class's shared _internal fields instead of
' return values. Two methods send the same inputs: one waits on the call directly, the other runs
' it asynchronously under a time limit. The third also sends a start and end date. Each method
' resolves the procedure name from Schema_internal, opens its own connection and checks Sysobjects
' that the procedure exists. It then builds a StoredProcedure command with the output parameters
' @Ritorno and @StringaErrore followed by the inputs, executes it, and turns the return code into
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, which every call
' resets and overwrites.
Imports System.Data
Imports System.Data.SqlDbType
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class SP35

#Region " Dichiarazione variabili "

    '--- Stored Procedures ---

#End Region

#Region " Variabili standard "

    '--- Rentador ---

    '--- Gestione dei Timeout ---

    '- Il Valore di attesa massima per la connessione al DB

    '- Il Valore di attesa massima per l'esecuzione della query

    '- Il Valore in millisecondi dello sleep time per il polling

    '--- Rentador ---

#End Region

#Region " Stored Procedures versione 3.5.0.0 "

    '--- Utility Stored Procedures ---

    ''' <summary>
    ''' <para>
    ''' Inserisce le informazioni necessarie a modificare i dati della chiamata
    ''' </para>
    ''' </summary>

    Friend Sub SPChiamataMiaLavora350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SwAvviaLavorazione As Boolean, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        '--- Costante di identificazione della versione della stored procedure ---

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaLavora).NomeOggetto

        ' Both result fields are reset before any work, so an error left by an earlier call on
        ' this instance cannot leak into this one; if the connection fails, NumeroErrore_internal
        ' stays 0.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As SqlConnection

        ' StringaConnessione builds the connection string from the server and database names; the
        ' connection is opened here and closed at the end of the connected branch.
        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ErroreConnessioneDB As Boolean

        ' A failed Open is recorded in a local flag rather than in ErroreFunzione_internal, so
        ' every later step is skipped and the final Else branch raises the error flag while
        ' keeping the exception text.
        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessioneDB = True
            StringaErrore_internal = Errore.Message
        End Try

        If Not (ErroreConnessioneDB) Then

            Dim ComandoSQL As SqlCommand

            '--- Controllo di presenza della stored procedure ---

            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id returns NULL when no dbo object has this name, so a missing procedure
            ' gives an empty result instead of an exception.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)

            Try
                ' The reader is kept in the shared TabellaSQL_internal field; if ExecuteReader
                ' throws, the flag is set and nothing further runs on this connection.
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
            End Try

            If Not (ErroreFunzione_internal) Then
                With TabellaSQL_internal
                    ' Any row means the procedure exists; an empty result sets the "not available
                    ' for this version" message from the resources and stops before the command is
                    ' built.
                    If (.HasRows) Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the stored
                    ' procedure, because a SqlConnection without multiple active result sets
                    ' allows only one open reader at a time.
                    .Close()
                End With
            End If

            If Not (ErroreFunzione_internal) Then

                '--- Creazione del comando di interrogazione della stored procedura ---

                Try
                    ' ComandoSQL is reused: the existence-check command is replaced by one whose
                    ' text is the procedure name, run as CommandType.StoredProcedure.
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Errore.Message
                End Try

                If Not (ErroreFunzione_internal) Then

                    '--- Parametri di ritorno ---

                    NomeParametroSQL_internal = "@Ritorno"
                    ' The parameter names must match the ones the procedure declares, since stored
                    ' procedure parameters are bound by name.
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = Data.ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size or the execution
                    ' fails; 4000 is the largest non-MAX nvarchar length, so a longer message from
                    ' the procedure would arrive cut.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = Data.ParameterDirection.Output

                    '--- Parametri della procedura ---

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Each input is added with an explicit SqlDbType and then assigned through the
                    ' collection's lookup by name, which returns the parameter object just added.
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
                    ' Short maps to SmallInt, so every AnnoRiferimento value fits without
                    ' conversion.
                    TipoParametroSQL_internal = SqlDbType.SmallInt

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@SwAvviaLavorazione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwAvviaLavorazione

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ' No Size is set here, so SqlClient takes the length from the string passed in
                    ' TestoWorkinfo.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    '--- Esecuzione della stored procedure ---

                    Try
                        ' Any execution exception, including a SqlException raised by the server,
                        ' sets code 1001 with the exception text; reading @Ritorno and looking up
                        ' the description are then skipped, so that text is what the caller sees.
                        ComandoSQL.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Errore.Message
                    End Try

                    If Not (ErroreFunzione_internal) Then
                        '--- Esecuzione comando di restituzione valore ---
                        Try
                            ' A NULL @Ritorno makes the cast throw and the code becomes -1; the
                            ' message stored here is then overwritten by the @StringaErrore read
                            ' that always follows.
                            NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Catch Errore As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Errore.Message
                        End Try

                        Try
                            ' A NULL @StringaErrore arrives as DBNull, whose conversion to String
                            ' throws, so the message falls back to an empty string.
                            StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch Errore As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Only a strictly positive return code counts as success: @Ritorno = 1
                        ' clears the error flag, while 0 or -5 sets it.
                        If (NumeroErrore_internal > 0) Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        '--- Lettura della descrizione del messaggio di errore ---

                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            ' Runs for every code except -1 and -2, positive codes included, so
                            ' the @StringaErrore text is replaced by the description registered
                            ' for this procedure and code. For example, code 3 keeps success but
                            ' takes the registered text, while -1 keeps the procedure's own
                            ' message or the empty fallback.
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If

            End If

            ' Reached only on the connected path; if Open failed there is no open connection to
            ' close.
            ConnessioneSQL.Close()

        Else

            ' The exception text from Open is already in StringaErrore_internal, and
            ' NumeroErrore_internal remains 0.
            ErroreFunzione_internal = True

        End If

    End Sub

    ''' <summary>
    ''' Follows the same steps and parameters as SPChiamataMiaLavora350, but starts the procedure
    ''' with BeginExecuteNonQuery and waits on it through METODO using AsyncQueryTimeOut_internal
    ''' and SleepThreadTimeOut_internal. Unlike the blocking version, the error description is
    ''' looked up only when the return code is not positive.
    ''' </summary>
    Friend Sub SPChiamataMiaLavora350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SwAvviaLavorazione As Boolean, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        ' Created with ConnectionTimeOut_internal and used only for the wait and the cancellation
        ' after the asynchronous start.
        Dim METODO As New SP(ConnectionTimeOut_internal)

        '--- Costante di identificazione della versione della stored procedure ---

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaLavora).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As SqlConnection

        ' Uses StringaConnessioneAsincrona instead of StringaConnessione, pairing this connection
        ' with the Begin/End execution below.
        ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        Dim ErroreConnessioneDB As Boolean

        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessioneDB = True
            StringaErrore_internal = Errore.Message
        End Try

        If Not (ErroreConnessioneDB) Then

            Dim ComandoSQL As SqlCommand

            '--- Controllo di presenza della stored procedure ---

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)

            Try
                ' Same existence check as the blocking method; any failure here stops the method
                ' before a command is started.
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
            End Try

            If Not (ErroreFunzione_internal) Then
                With TabellaSQL_internal
                    If (.HasRows) Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the asynchronous execution runs on the same
                    ' connection.
                    .Close()
                End With
            End If

            If Not (ErroreFunzione_internal) Then

                '--- Creazione del comando di interrogazione della stored procedura ---

                Try
                    ' The existence-check command is discarded and replaced by the stored
                    ' procedure command.
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Errore.Message
                End Try

                If Not (ErroreFunzione_internal) Then

                    '--- Parametri di ritorno ---

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = Data.ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = Data.ParameterDirection.Output

                    '--- Parametri della procedura ---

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

                    NomeParametroSQL_internal = "@SwAvviaLavorazione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwAvviaLavorazione

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    '--- Esecuzione della stored procedure ---

                    Dim AsyncOpComando As IAsyncResult

                    Try
                        ' BeginExecuteNonQuery only starts the execution; a failure to start is
                        ' mapped to 1001, the same code used for execution errors.
                        AsyncOpComando = ComandoSQL.BeginExecuteNonQuery
                    Catch Errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Errore.Message
                    End Try

                    If Not (ErroreFunzione_internal) Then

                        ' A False result is treated as exceeding the time limit.
                        ' The call is then cancelled and the outcome is -1002.
                        If (METODO.AttendiRitardoQueryAsincrona(AsyncOpComando, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal)) Then

                            Try
                                ' EndExecuteNonQuery completes the call and surfaces any server
                                ' error as an exception; the output parameters only hold their
                                ' values after it returns, so it must come before the reads below.
                                ComandoSQL.EndExecuteNonQuery(AsyncOpComando)
                            Catch Errore As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = Errore.Message
                            End Try

                            If Not (ErroreFunzione_internal) Then

                                '--- Esecuzione comando di restituzione valore ---
                                Try
                                    ' A NULL @Ritorno again becomes -1, and the @StringaErrore
                                    ' read that follows replaces this exception text.
                                    NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                                Catch Errore As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = Errore.Message
                                End Try

                                Try
                                    StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                                Catch Errore As Exception
                                    StringaErrore_internal = ""
                                End Try
                                ' Here the description lookup sits inside the failure branch, so a
                                ' positive code keeps the @StringaErrore text; -5 takes the
                                ' registered description, while -1 or -2 keep the text already
                                ' read.
                                If (NumeroErrore_internal > 0) Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    '--- Lettura della descrizione del messaggio di errore ---

                                    If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If

                                End If

                            End If

                        Else
                            ' Cancellation is handed to METODO with both the command and the
                            ' pending operation; EndExecuteNonQuery is not called on this path.
                            METODO.AnnullaQueryAsincrona(ComandoSQL, AsyncOpComando)

                            ErroreFunzione_internal = True
                            ' This code keeps a time-out apart from execution failures (1001) and
                            ' unreadable return codes (-1).
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati

                        End If

                    End If

                End If

            End If

            ' Closed after either a completed or a cancelled execution.
            ConnessioneSQL.Close()

        Else

            ErroreFunzione_internal = True

        End If

    End Sub

    ''' <summary>
    ''' Follows the same flow as SPChiamataMiaLavora350 for the procedure mapped to
    ''' CodiceOggetto35.SPChiamataInserisciMinutiLavorati, sending two DateTime inputs for the start
    ''' and end of the work in place of SwAvviaLavorazione.
    ''' </summary>
    Friend Sub SPChiamataInserisciMinutiLavorati350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal DataInizioLavorazione As Date, ByVal DataFineLavorazione As Date, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        '--- Costante di identificazione della versione della stored procedure ---

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataInserisciMinutiLavorati).NomeOggetto

        ' The shared result fields are reset before each call, as in the other two methods.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As SqlConnection

        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ErroreConnessioneDB As Boolean

        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessioneDB = True
            StringaErrore_internal = Errore.Message
        End Try

        If Not (ErroreConnessioneDB) Then

            Dim ComandoSQL As SqlCommand

            '--- Controllo di presenza della stored procedure ---

            StringaSQL_internal = "Select * from Sysobjects"
            ' A procedure absent from this database stops at this check with the resource message
            ' rather than failing at execution.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)

            Try
                ' The reader goes into the shared TabellaSQL_internal field and is closed before
                ' the procedure command reuses the connection.
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
            End Try

            If Not (ErroreFunzione_internal) Then
                With TabellaSQL_internal
                    If (.HasRows) Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not (ErroreFunzione_internal) Then

                '--- Creazione del comando di interrogazione della stored procedura ---

                Try
                    ' The procedure name comes from the schema mapping resolved at the top, so the
                    ' existence check and the description lookup both use the same name.
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Errore.Message
                End Try

                If Not (ErroreFunzione_internal) Then

                    '--- Parametri di ritorno ---

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = Data.ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = Data.ParameterDirection.Output

                    '--- Parametri della procedura ---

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

                    NomeParametroSQL_internal = "@DataInizioLavorazione"
                    TipoParametroSQL_internal = SqlDbType.DateTime

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Sent as SQL datetime, whose range is narrower than .NET Date, so a value
                    ' outside it, such as an unset Date, makes the execution throw and ends as
                    ' code 1001. Both dates are passed as given, with no check on their order.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DataInizioLavorazione

                    NomeParametroSQL_internal = "@DataFineLavorazione"
                    TipoParametroSQL_internal = SqlDbType.DateTime

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DataFineLavorazione

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    '--- Esecuzione della stored procedure ---

                    Try
                        ' Errors at this point, including the date conversion above, are reported
                        ' with code 1001 and the raw exception message.
                        ComandoSQL.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Errore.Message
                    End Try

                    If Not (ErroreFunzione_internal) Then
                        '--- Esecuzione comando di restituzione valore ---
                        Try
                            ' NULL @Ritorno becomes -1 here; the @StringaErrore read below then
                            ' sets the final message.
                            NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Catch Errore As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Errore.Message
                        End Try

                        Try
                            StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch Errore As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' As in the other methods, only a strictly positive return code means
                        ' success.
                        If (NumeroErrore_internal > 0) Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        '--- Lettura della descrizione del messaggio di errore ---

                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            ' As in SPChiamataMiaLavora350, the registered description replaces
                            ' the procedure's message for every code except -1 and -2, including
                            ' successful ones.
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If

            End If

            ' Closed only when the connection was opened successfully.
            ConnessioneSQL.Close()

        Else

            ' A failed Open leaves its exception text in StringaErrore_internal and
            ' NumeroErrore_internal at 0.
            ErroreFunzione_internal = True

        End If

    End Sub

#End Region

End Class

' Reads schema and server version information from SQL Server and runs a few single-row lookups,
' reporting each outcome through the shared fields ErroreFunzione_internal, NumeroErrore_internal
' and StringaErrore_internal, which the public properties expose. Every database method follows
' the same steps: it builds a connection with StringaConnessione or StringaConnessioneAsincrona,
' opens it, runs one text query, reads at most the first row, then closes the reader and the
' connection. A failed step sets an error flag, and later steps are skipped.
' VersioneRidottaDatabase also acts as a version gate for ContaChiamateGiàApertePerOggetto. The
' asynchronous version read polls its query through AttendiRitardoQueryAsincrona. The results of
' VersioneCompletaDatabase_async and VersioneRidottaDatabase are both cached in
' VersioneRidottaDataBase_internal.
Imports System.Data.SqlClient

Partial Public Class SP
    'Valore restituito dalle funzioni della classe per informare il chiamante della riuscita
    'o meno dell'esecuzione
#Region "Metodi Pubblici"

    ''' <summary>
    ''' Returns the database schema version as major.minor.servicepack.build, read from four scalar
    ''' functions through an asynchronous reader. If that query throws, it retries with three
    ''' functions and sets the build to 1. It resets the error flag and number at the start, and on
    ''' success it clears the description. Callers read ErroreProcedura and DescrizioneErrore
    ''' afterwards to tell a real version from a zero fallback. Both names must be non-Nothing,
    ''' because Trim is called on them directly.
    ''' </summary>
    Public Function VersioneCompletaDatabase_async(ByVal NomeServer As String, ByVal NomeDataBase As String) As Version
        'Dichiarazioni
        Dim Connessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ElencoRisultati As SqlDataReader = Nothing
        Dim StringaComandoSQ As String = ""
        Dim AccessoDatabase As Boolean = False
        Dim RisultatoOperazioneAsincrona As IAsyncResult = Nothing
        ' Set only when BeginExecuteReader or EndExecuteReader throws for the four-function query.
        ' It is the single trigger for the three-function retry below.
        Dim RiprovaTreFunzioni As Boolean = False

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Shorts default to 0, so any path that never assigns them still yields zero components in
        ' the Version built at the end.
        Dim MajVer As Short
        Dim MinVer As Short
        Dim SPVer As Short
        Dim SPBuildVer As Short
        Dim Versione As Version

        ' Uses And rather than AndAlso, so both names are trimmed. A blank or whitespace-only name
        ' skips the database entirely and returns 0.0.0 without setting the error flag.
        If NomeServer.Trim <> "" And NomeDataBase.Trim <> "" Then

            Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

            'Apre la connessione
            Try
                Connessione.Open()
            Catch EX As Exception
                ' Here True means that Open failed. The message is saved, but
                ' ErroreFunzione_internal is set only later, in the Else branch near the end of
                ' the method.
                AccessoDatabase = True
                StringaErrore_internal = EX.Message
            End Try

            If AccessoDatabase = False Then
                ' A single row with four columns, each read below with GetInt16. The functions
                ' must therefore return smallint values for the reads to succeed.
                StringaComandoSQ = "Select dbo.FNMajorVersion(), dbo.FNMinorVersion(), dbo.FNServicePackVersion(), dbo.FNServicePackBuildVersion()"
                ComandoSQL = New SqlCommand(StringaComandoSQ, Connessione)

                Try
                    ' BeginExecuteReader returns immediately. The IAsyncResult is then polled by
                    ' AttendiRitardoQueryAsincrona with a limit of 0 minutes, which waits until
                    ' the query completes.
                    RisultatoOperazioneAsincrona = ComandoSQL.BeginExecuteReader()
                Catch Exc As Exception
                    RiprovaTreFunzioni = True
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Exc.Message
                End Try

                If ErroreFunzione_internal = False Then
                    'Assegna i valori se i parametri lo permettono
                    If AttendiRitardoQueryAsincrona(RisultatoOperazioneAsincrona, 0, 0) = True Then
                        'La Query non è stata terminata per cui si procede con la lettura dei dati
                        Try
                            ' Any server-side error in the query, such as a missing function in
                            ' the select list, surfaces here as an exception. It routes to the
                            ' three-function retry instead of ending the method.
                            ElencoRisultati = ComandoSQL.EndExecuteReader(RisultatoOperazioneAsincrona)
                        Catch Exc As Exception
                            RiprovaTreFunzioni = True
                            ErroreFunzione_internal = True
                            StringaErrore_internal = Exc.Message
                        End Try

                        If ErroreFunzione_internal = False Then
                            With ElencoRisultati
                                ' Only the first row is read. With no rows, the version stays
                                ' zeroed and the description is set to the "not available for this
                                ' version" resource.
                                If .HasRows Then
                                    .Read()
                                    MajVer = .GetInt16(0)
                                    MinVer = .GetInt16(1)
                                    SPVer = .GetInt16(2)
                                    SPBuildVer = .GetInt16(3)
                                    StringaErrore_internal = ""
                                    ErroreFunzione_internal = False
                                Else
                                    MajVer = 0
                                    MinVer = 0
                                    SPVer = 0
                                    ErroreFunzione_internal = True
                                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                                End If
                                .Close()
                            End With
                        End If
                    Else
                        ' -1002 is the number this class uses for a query timeout.
                        ' CodiceErroreProcedura exposes it as a CodiciErrore35 value.
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = -1002
                        StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                    End If
                End If
                If RiprovaTreFunzioni Then
                    ' Reached only when BeginExecuteReader or EndExecuteReader threw for the
                    ' four-function query. The flag is cleared so a three-function query can run
                    ' on the same open connection. A timeout or a missing row in the first
                    ' attempt does not lead here.
                    ErroreFunzione_internal = False
                    ' Reuses the still-open connection. After a failed BeginExecuteReader or
                    ' EndExecuteReader, no reader from the first attempt remains open, so a new
                    ' command can run on it.
                    StringaComandoSQ = "Select dbo.FNMajorVersion(), dbo.FNMinorVersion(), dbo.FNServicePackVersion()"
                    ComandoSQL = New SqlCommand(StringaComandoSQ, Connessione)
                    'LeggeDati

                    Try
                        RisultatoOperazioneAsincrona = ComandoSQL.BeginExecuteReader()
                    Catch Exc As Exception
                        ErroreFunzione_internal = True
                        StringaErrore_internal = Exc.Message
                    End Try

                    If ErroreFunzione_internal = False Then

                        'Assegna i valori se i parametri lo permettono
                        If AttendiRitardoQueryAsincrona(RisultatoOperazioneAsincrona, 0, 0) = True Then
                            'La Query non è stata terminata per cui si procede con la lettura dei dati
                            Try
                                ElencoRisultati = ComandoSQL.EndExecuteReader(RisultatoOperazioneAsincrona)
                            Catch Exc As Exception
                                ErroreFunzione_internal = True
                                StringaErrore_internal = Exc.Message
                            End Try

                            If ErroreFunzione_internal = False Then
                                With ElencoRisultati
                                    If .HasRows Then
                                        .Read()
                                        MajVer = .GetInt16(0)
                                        MinVer = .GetInt16(1)
                                        SPVer = .GetInt16(2)
                                        ' The three-function schema has no build number, so 1 is
                                        ' filled in. For example, a database answering 2, 5, 8
                                        ' comes out as 2.5.8.1.
                                        SPBuildVer = 1
                                        StringaErrore_internal = ""
                                        ErroreFunzione_internal = False
                                    Else
                                        MajVer = 0
                                        MinVer = 0
                                        SPVer = 0
                                        SPBuildVer = 0
                                        ErroreFunzione_internal = True
                                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                                    End If
                                    .Close()
                                End With
                            End If
                        Else
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
                ' Reached on every path where Open succeeded, whichever query branch ran, so the
                ' connection is released before the Version is built.
                Connessione.Close()
            Else
                ' The Open error text was already stored above. Setting the flag here completes
                ' the error state for the connection failure.
                ErroreFunzione_internal = True
            End If
            Versione = New Version(MajVer, MinVer, SPVer, SPBuildVer)
        Else
            Versione = New Version(0, 0, 0)
        End If
        ' Shares the cache field with VersioneRidottaDatabase, so whichever of the two ran last is
        ' the value held there.
        VersioneRidottaDataBase_internal = Versione
        Return Versione
    End Function

    ''' <summary>
    ''' Synchronous three-part read of the schema version (major.minor.servicepack) through
    ''' StringaConnessione. It returns 0.0.0 for Nothing or blank names, a failed connection, a
    ''' failed query or an empty result, with the error flag set in the last three cases.
    ''' ContaChiamateGiàApertePerOggetto calls it to choose its query, which resets the shared error
    ''' state and opens a second connection of its own.
    ''' </summary>
    Public Function VersioneRidottaDatabase(ByVal NomeServer As String, ByVal NomeDataBase As String) As Version
        'Dichiarazioni
        Dim Connessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ElencoRisultati As SqlDataReader = Nothing
        Dim StringaComandoSQ As String = ""
        Dim AccessoDataBase As Boolean = False

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim MajVer As Short
        Dim MinVer As Short
        Dim SPVer As Short
        Dim Versione As Version

        ' Checks for Nothing before the Trim comparisons below, so Nothing names return 0.0.0
        ' instead of throwing.
        If NomeServer IsNot Nothing And NomeDataBase IsNot Nothing Then
            If NomeServer.Trim <> "" And NomeDataBase.Trim <> "" Then
                Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

                'Apre la connessione
                Try
                    Connessione.Open()
                Catch EX As Exception
                    AccessoDataBase = True
                    StringaErrore_internal = EX.Message
                End Try

                If AccessoDataBase = False Then
                    StringaComandoSQ = "Select dbo.FNMajorVersion(), dbo.FNMinorVersion(), dbo.FNServicePackVersion()"
                    ComandoSQL = New SqlCommand(StringaComandoSQ, Connessione)

                    Try
                        ' A plain ExecuteReader, with no polling and no timeout handling. Any
                        ' failure is recorded in the shared error fields.
                        ElencoRisultati = ComandoSQL.ExecuteReader
                    Catch Exc As Exception
                        ErroreFunzione_internal = True
                        StringaErrore_internal = Exc.Message
                    End Try

                    If ErroreFunzione_internal = False Then
                        With ElencoRisultati
                            If .HasRows Then
                                .Read()
                                MajVer = .GetInt16(0)
                                MinVer = .GetInt16(1)
                                SPVer = .GetInt16(2)
                                StringaErrore_internal = ""
                                ErroreFunzione_internal = False
                            Else
                                MajVer = 0
                                MinVer = 0
                                SPVer = 0
                                ErroreFunzione_internal = True
                                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                            End If
                            .Close()
                        End With
                    End If
                    ' Closed after the reader's Close inside the With block. On an ExecuteReader
                    ' failure no reader exists, and only the connection is closed.
                    Connessione.Close()
                Else
                    'Errore di connessione al database
                    MajVer = 0
                    MinVer = 0
                    SPVer = 0
                    ErroreFunzione_internal = True
                End If
                ' Every component is 0 on the failure paths. For example, a connected database
                ' with no rows gives 0.0.0 with ErroreProcedura True.
                Versione = New Version(MajVer, MinVer, SPVer)
            Else
                Versione = New Version(0, 0, 0)
            End If
        Else
            Versione = New Version(0, 0, 0)
        End If
        ' Cached for later readers of VersioneRidottaDataBase_internal. Failure values are cached
        ' too.
        VersioneRidottaDataBase_internal = Versione
        Return Versione
    End Function

    ''' <summary>
    ''' Probes whether the three version functions can be queried and return a row. It reuses the
    ''' same query as VersioneRidottaDatabase but discards the values, and it leaves the error text
    ''' in DescrizioneErrore when the result is False.
    ''' </summary>
    Public Function VersioneDataBaseLeggibile(ByVal Server As String, ByVal DataBase As String) As Boolean
        'la funzione ritorna true se la connessione al database va a buon fine e le informazioni di versione 
        'sono presenti, false in ogni altro caso
        'Dichiarazioni
        Dim Connessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ElencoRisultati As SqlDataReader = Nothing
        Dim StringaComandoSQ As String
        Dim AccessoDataBase As Boolean = False

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Unlike the version readers, the server and database names are passed straight to
        ' StringaConnessione without a blank-name check.
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Apre la connessione
        Try
            Connessione.Open()
        Catch EX As Exception
            AccessoDataBase = True
            StringaErrore_internal = EX.Message
        End Try

        If AccessoDataBase = False Then
            StringaComandoSQ = "Select dbo.FNMajorVersion(), dbo.FNMinorVersion(), dbo.FNServicePackVersion()"
            ComandoSQL = New SqlCommand(StringaComandoSQ, Connessione)

            'LeggeDati
            Try
                ElencoRisultati = ComandoSQL.ExecuteReader
            Catch Exc As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Exc.Message
            End Try

            If ErroreFunzione_internal = False Then
                With ElencoRisultati
                    If .HasRows Then
                        Dim MajVer As Short
                        Dim MinVer As Short
                        Dim SPVer As Short

                        .Read()
                        MajVer = .GetInt16(0)
                        MinVer = .GetInt16(1)
                        SPVer = .GetInt16(2)
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With

            End If

            'CHIUDE CONNESSIONE
            Connessione.Close()
        Else
            'ERRORE DI CONNESSIONE AL SERVER
            ErroreFunzione_internal = True
        End If
        ' True only when Open, ExecuteReader and the row check all succeeded, because each failure
        ' path sets ErroreFunzione_internal.
        Return Not ErroreFunzione_internal
    End Function

    ''' <summary>
    ''' Returns the DimensionMassimaAllegato value from the first row of Configurazione, or -1 when
    ''' the connection, the query or the row is missing. GetInt16 expects the column to be smallint.
    ''' </summary>
    Public Function LeggiDimensioneMassimaAllegato(ByVal Server As String, ByVal DataBase As String) As Short
        ' Preset as the failure value, so every early exit below returns -1.
        LeggiDimensioneMassimaAllegato = -1

        Dim Connessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ElencoRisultati As SqlDataReader = Nothing

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'APRE CONNESSIONE
        Try
            Connessione.Open()
        Catch EX As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = EX.Message
        End Try

        ' ErroreFunzione_internal is not reset at the start of this method. Any True value already
        ' in the flag, whether from an earlier call or from a failed Open here, skips the query
        ' and returns -1.
        If ErroreFunzione_internal = False Then
            Dim StringaComandoSQ As String

            ' No WHERE clause, so with several rows in Configurazione only the first row the
            ' server returns is used.
            StringaComandoSQ = "Select DimensioneMassimaAllegato from Configurazione"
            ComandoSQL = New SqlCommand(StringaComandoSQ, Connessione)

            'LEGGE DATI
            Try
                ElencoRisultati = ComandoSQL.ExecuteReader
            Catch Exc As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Exc.Message
            End Try

            If ErroreFunzione_internal = False Then
                With ElencoRisultati
                    If .HasRows Then
                        .Read()
                        ' This assignment is the only one that replaces the -1 preset, and it is
                        ' reached only when a row exists.
                        LeggiDimensioneMassimaAllegato = .GetInt16(0)
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.La_funzione_non_ha_restituito_dati
                    End If
                    .Close()
                End With

            End If

            'CHIUDE CONNESSIONE
            Connessione.Close()

        Else
            'ERRORE DI CONNESSIONE AL SERVER
            ErroreFunzione_internal = True
        End If

    End Function

    ''' <summary>
    ''' Returns the SQL Server product version as a Version, queried on the master database. Every
    ''' failure, whether blank name, connection, query, empty result or unparsable text, yields
    ''' 0.0.0. It never touches the shared error fields, so 0.0.0 is the only failure signal. Server
    ''' must be non-Nothing, because Trim is called on it.
    ''' </summary>
    Public Function ProprietàSQLServerVersione(ByVal Server As String) As Version
        'ritorna un tipo Version contenente la versione di SQLSERVER in uso sul server
        'Dichiarazioni
        Dim Connessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ElencoRisultati As SqlDataReader = Nothing
        Dim StringaComandoSQ As String
        Dim AccessoDataBase As Boolean = False
        Dim MajVer = New Version(0, 0, 0)

        If Server.Trim <> "" Then
            ' Connects to master because SERVERPROPERTY is server-wide and does not depend on an
            ' application database.
            Connessione = New SqlConnection(StringaConnessione(Server, "master"))

            'Apre la connessione
            Try
                Connessione.Open()
            Catch EX As Exception
                ' The exception is dropped without saving its message. The result simply stays
                ' 0.0.0.
                AccessoDataBase = True
            End Try

            If AccessoDataBase = False Then
                ' SERVERPROPERTY('ProductVersion') returns a dotted string such as
                ' major.minor.build.revision.
                StringaComandoSQ = "Select serverproperty('productversion')"
                ComandoSQL = New SqlCommand(StringaComandoSQ, Connessione)

                'LeggeDati
                Try
                    ElencoRisultati = ComandoSQL.ExecuteReader
                Catch EX As Exception
                    AccessoDataBase = True
                End Try
                If AccessoDataBase = False Then
                    With ElencoRisultati
                        If .HasRows Then
                            Dim MajVRet As String


                            .Read()
                            Try
                                MajVRet = .GetString(0)
                                ' Version(String) parses two to four numeric parts. For example,
                                ' "15.0.2000.5" gives 15.0.2000.5. Any read or parse exception is
                                ' caught just below and falls back to 0.0.0.
                                MajVer = New Version(MajVRet)
                            Catch EX As Exception
                                MajVer = New Version(0, 0, 0)
                            End Try
                        Else
                            MajVer = New Version(0, 0, 0)
                        End If
                        .Close()
                    End With

                Else
                    MajVer = New Version(0, 0, 0)
                End If
                Connessione.Close()
            Else
                MajVer = New Version(0, 0, 0)
            End If
        Else
            MajVer = New Version(0, 0, 0)
        End If
        ' Each branch above assigns MajVer explicitly, so the 0.0.0 fallback does not depend on
        ' the initial value alone.
        Return MajVer

    End Function

    ''' <summary>
    ''' Returns SERVERPROPERTY('ProductLevel') from master as text, or "" on any failure. Like the
    ''' other server property readers, it leaves the shared error fields untouched. Server must be
    ''' non-Nothing.
    ''' </summary>
    Public Function ProprietàSQLServerServicePack(ByVal Server As String) As String
        'ritorna un tipo string contenente il livello di service pack di SQLSERVER in uso sul server
        'Dichiarazioni
        Dim Connessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ElencoRisultati As SqlDataReader = Nothing
        Dim StringaComandoSQ As String
        Dim AccessoDataBase As Boolean = False
        Dim SPVer = ""

        If Server.Trim <> "" Then
            Connessione = New SqlConnection(StringaConnessione(Server, "master"))

            'Apre la connessione
            Try
                Connessione.Open()
            Catch EX As Exception
                AccessoDataBase = True
            End Try

            If AccessoDataBase = False Then
                ' ProductLevel is a short label such as RTM or SPn, returned here as it stands.
                StringaComandoSQ = "Select serverproperty('productlevel')"
                ComandoSQL = New SqlCommand(StringaComandoSQ, Connessione)

                'LeggeDati
                Try
                    ElencoRisultati = ComandoSQL.ExecuteReader
                Catch EX As Exception
                    AccessoDataBase = True
                End Try
                If AccessoDataBase = False Then
                    With ElencoRisultati
                        If .HasRows Then
                            Dim MajVRet As String

                            .Read()
                            Try
                                MajVRet = .GetString(0)
                                ' Only the first row's first column is used. A read exception
                                ' leaves the result as "" rather than propagating.
                                SPVer = MajVRet
                            Catch EX As Exception
                                SPVer = ""
                            End Try
                        Else
                            SPVer = ""
                        End If
                        .Close()
                    End With

                Else
                    SPVer = ""
                End If
                Connessione.Close()
            Else
                SPVer = ""
            End If
        Else
            SPVer = ""
        End If
        Return SPVer

    End Function

    ''' <summary>
    ''' Returns SERVERPROPERTY('Edition') from master as text, or "" on any failure. It uses the
    ''' same connect, read and fallback steps as ProprietàSQLServerServicePack, and it leaves the
    ''' shared error fields untouched.
    ''' </summary>
    Public Function ProprietàSQLServerEdition(ByVal Server As String) As String
        'ritorna un tipo string contenente l'edizione di SQLSERVER in uso sul server
        'Dichiarazioni
        Dim Connessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ElencoRisultati As SqlDataReader = Nothing
        Dim StringaComandoSQ As String
        Dim AccessoDataBase As Boolean = False
        Dim SPVer = ""

        If Server.Trim <> "" Then
            Connessione = New SqlConnection(StringaConnessione(Server, "master"))

            'Apre la connessione
            Try
                Connessione.Open()
            Catch EX As Exception
                AccessoDataBase = True
            End Try

            If AccessoDataBase = False Then
                ' The edition name comes back as a single scalar row, and only its first column is
                ' read.
                StringaComandoSQ = "Select serverproperty('edition')"
                ComandoSQL = New SqlCommand(StringaComandoSQ, Connessione)

                'LeggeDati
                Try
                    ElencoRisultati = ComandoSQL.ExecuteReader
                Catch EX As Exception
                    AccessoDataBase = True
                End Try
                If AccessoDataBase = False Then
                    With ElencoRisultati
                        If .HasRows Then
                            Dim MajVRet As String

                            .Read()
                            Try
                                MajVRet = .GetString(0)
                                SPVer = MajVRet
                            Catch EX As Exception
                                SPVer = ""
                            End Try
                        Else
                            SPVer = ""
                        End If
                        .Close()
                    End With

                Else
                    SPVer = ""
                End If
                Connessione.Close()
            Else
                SPVer = ""
            End If
        Else
            SPVer = ""
        End If
        Return SPVer

    End Function

    ''' <summary>
    ''' Runs a caller-supplied text command with ExecuteNonQuery against the given database and
    ''' discards the affected-row count. Success or failure is reported only through ErroreProcedura
    ''' and DescrizioneErrore, which are reset at the start.
    ''' </summary>
    Public Sub EseguiComandoSQL(ByVal Server As String, ByVal DataBase As String, ByVal StringaComando As String)
        Dim Connessione As SqlConnection = Nothing
        Dim ComandoSQL As SqlCommand = Nothing

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Dim ErroreDB As Boolean
        Try
            Connessione.Open()
        Catch EX As Exception
            ErroreFunzione_internal = True
            ' A separate local flag, so that a failed Open skips command creation even though
            ' ErroreFunzione_internal is also checked later.
            ErroreDB = True
            StringaErrore_internal = EX.Message
        End Try

        If Not(ErroreDB) Then
            Try
                ComandoSQL = New SqlCommand(StringaComando, Connessione)
                ' CommandType.Text makes the string run as a batch rather than as a procedure
                ' name.
                ComandoSQL.CommandType = CommandType.Text
            Catch EX As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = EX.Message
            End Try

            If ErroreFunzione_internal = False Then
                Try
                    ' Runs only when the command was built. Any server error, such as a syntax
                    ' error or a constraint violation, is captured as the description text.
                    ComandoSQL.ExecuteNonQuery()
                Catch EX As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = EX.Message
                End Try
            End If
        End If
        ' Called on every path, including a failed Open. Close on a connection that never opened
        ' does not throw.
        Connessione.Close()
    End Sub

    ''' <summary>
    ''' Counts the open tickets for one object within an organisation, or returns -1 on any failure
    ''' or when no row comes back. It checks the schema version first: at 2.5.8 or later it calls
    ''' FNOpenTickets; otherwise it counts StoricoChiamate rows with a null DataChiusura. Errors are
    ''' shown to the user with MsgBox and are not stored in the shared error fields, although the
    ''' nested version check does reset them.
    ''' </summary>
    Public Function ContaChiamateGiàApertePerOggetto(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, _
                            ByVal SIDOggetto As Guid) As Integer
        ' Preset failure value. It is replaced only when a row is read below.
        ContaChiamateGiàApertePerOggetto = -1

        'PREDISPONE LA CONNESSIONE
        Dim Connessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ElencoRisultati As SqlDataReader = Nothing
        Dim ErroreDatabase As Boolean
        Dim StringaComandoSQ As String = ""

        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch EX As Exception
            ErroreDatabase = True
            ' Errors are shown in a critical dialog instead of the shared error fields, so this
            ' method needs an interactive session.
            MsgBox(My.Resources.Errore_durante_il_recupero_del_numero_delle_chiamate_già_aperte_per_questo_oggetto & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & EX.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not(ErroreDatabase) Then
            ' Opens a separate connection through VersioneRidottaDatabase. For example, a schema
            ' at 2.5.7 or 2.4.9 falls to the legacy query, while 2.5.8 or 2.6.0 uses the function.
            ' If that version read fails, it returns 0.0.0, which also selects the legacy query.
            If VersioneRidottaDatabase(NomeServer, NomeDataBase) >= New Version(2, 5, 8) Then
                ' The GUIDs are placed in the text as quoted literals in the default ToString
                ' format, with hyphens and no braces.
                StringaComandoSQ = "select dbo.FNOpenTickets('" & SIDOrganizzazione.ToString & "', '" & SIDOggetto.ToString & "')"
                ComandoSQL = New SqlCommand(StringaComandoSQ, Connessione)

                'LEGGE I DATI DEL DB
                Try
                    ElencoRisultati = ComandoSQL.ExecuteReader
                Catch EX As Exception
                    ErroreDatabase = True
                    MsgBox(My.Resources.Errore_durante_il_recupero_del_numero_delle_chiamate_già_aperte_per_questo_oggetto & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & EX.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not(ErroreDatabase) Then
                    With ElencoRisultati
                        If .HasRows Then
                            .Read()
                            ' GetInt32 expects an int result from the function. A result without
                            ' rows leaves -1.
                            ContaChiamateGiàApertePerOggetto = .GetInt32(0)
                        End If
                    End With
                End If

            Else
                ' The schema below 2.5.8 filters by SIDHardware, and a ticket counts as open while
                ' its DataChiusura is null.
                StringaComandoSQ = "select count(*)"
                StringaComandoSQ = StringaComandoSQ & " from StoricoChiamate"
                StringaComandoSQ = StringaComandoSQ & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaComandoSQ = StringaComandoSQ & "   and SIDHardware = '" & SIDOggetto.ToString & "'"
                StringaComandoSQ = StringaComandoSQ & "   and DataChiusura is null"
                ComandoSQL = New SqlCommand(StringaComandoSQ, Connessione)

                'LEGGE I DATI DEL DB
                Try
                    ElencoRisultati = ComandoSQL.ExecuteReader
                Catch EX As Exception
                    ErroreDatabase = True
                    MsgBox(My.Resources.Errore_durante_il_recupero_del_numero_delle_chiamate_già_aperte_per_questo_oggetto_hardware_il_sistema_ha_risposto_con_il_messaggio & ": " & EX.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not(ErroreDatabase) Then

                    With ElencoRisultati
                        If .HasRows Then
                            .Read()
                            ' COUNT(*) without GROUP BY always returns one row, so this branch
                            ' yields 0 or more unless the query itself failed.
                            ContaChiamateGiàApertePerOggetto = .GetInt32(0)
                        End If
                    End With
                End If

            End If

            ' The reader is Nothing when ExecuteReader threw, hence the check before closing it.
            If ElencoRisultati IsNot Nothing Then ElencoRisultati.Close()
            Connessione.Close()
        End If

    End Function

    ''' <summary>
    ''' Returns the organisation's BloccoAmministrativo flag and shows the stored reason in a
    ''' critical dialog when the flag is True. It returns False when the connection or the query
    ''' fails (after an error dialog) or when no row matches the SID.
    ''' </summary>
    Public Function InfoOrganizzazioneBloccata(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid) As Boolean
        Dim Connessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ElencoRisultati As SqlDataReader = Nothing
        Dim ErroreDB As Boolean
        Dim StringaComandoSQ = ""

        'PREDISPONE LA CONNESSIONE
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'APRE LA CONNESSIONE
        Try
            Connessione.Open()
        Catch EX As Exception
            ErroreDB = True
            MsgBox(EX.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        Dim BloccoAmministrativo As Boolean = False
        Dim NoteBloccoAmministrativo As String = ""
        ' Both results start as False and "", so every failure path returns False.
        If Not(ErroreDB) Then
            StringaComandoSQ = "Select BloccoAmministrativo, NoteBloccoAmministrativo"
            StringaComandoSQ = StringaComandoSQ & " from Organizzazioni"
            StringaComandoSQ = StringaComandoSQ & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ComandoSQL = New SqlCommand(StringaComandoSQ, Connessione)

            'LEGGE I DATI DEL DB
            Try
                ElencoRisultati = ComandoSQL.ExecuteReader
            Catch EX As Exception
                ErroreDB = True
                MsgBox(EX.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not(ErroreDB) Then

                With ElencoRisultati
                    If .HasRows Then
                        .Read()
                        ' Only the first row is read. SIDOrganizzazione is expected to match at
                        ' most one organisation.
                        BloccoAmministrativo = .GetBoolean(0)
                        NoteBloccoAmministrativo = .GetString(1).Trim
                        If BloccoAmministrativo = True Then
                            MsgBox(My.Resources.L_organizzazione_ha_un_blocco_amministrativo_con_la_seguente_motivazione & ": '" & NoteBloccoAmministrativo & "'. " &
                                   My.Resources.Non_è_possibile_aprire_chiamate, MsgBoxStyle.Critical, My.Resources.Attenzione)

                        End If
                    End If
                End With
            End If
            If ElencoRisultati IsNot Nothing Then ElencoRisultati.Close()
            Connessione.Close()
        End If
        ' True only when a matching row exists and its flag is set.
        Return BloccoAmministrativo
    End Function

    ''' <summary>
    ''' Reads the organisation's SospensioneAmministrativa flag in the same way as
    ''' InfoOrganizzazioneBloccata. When the flag is True, the reason is shown as an informational
    ''' dialog rather than a critical one, and the dialog says that tickets open in suspension mode.
    ''' It returns False on any failure or when no row matches.
    ''' </summary>
    Public Function InfoOrganizzazioneSospesa(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid) As Boolean
        Dim Connessione As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ElencoRisultati As SqlDataReader = Nothing
        Dim ErroreDB As Boolean
        Dim StringaComandoSQ = ""

        'PREDISPONE LA CONNESSIONE
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'APRE LA CONNESSIONE
        Try
            Connessione.Open()
        Catch EX As Exception
            ErroreDB = True
            MsgBox(EX.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        Dim SospensioneAmministrativa As Boolean = False
        Dim NoteSospensioneAmministrativa As String = ""
        If Not(ErroreDB) Then
            StringaComandoSQ = "Select SospensioneAmministrativa, NoteSospensioneAmministrativa"
            StringaComandoSQ = StringaComandoSQ & " from Organizzazioni"
            StringaComandoSQ = StringaComandoSQ & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ComandoSQL = New SqlCommand(StringaComandoSQ, Connessione)

            'LEGGE I DATI DEL DB
            Try
                ElencoRisultati = ComandoSQL.ExecuteReader
            Catch EX As Exception
                ErroreDB = True
                MsgBox(EX.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not(ErroreDB) Then

                With ElencoRisultati
                    If .HasRows Then
                        .Read()
                        SospensioneAmministrativa = .GetBoolean(0)
                        NoteSospensioneAmministrativa = .GetString(1).Trim
                        If SospensioneAmministrativa = True Then
                            ' The reason is wrapped in double quotes (written as doubled quotes
                            ' inside the literal), whereas the block dialog uses single quotes.
                            MsgBox(My.Resources.L_organizzazione_ha_una_sospensione_amministrativa_con_la_seguente_motivazione & ": """ & NoteSospensioneAmministrativa & """. " &
                                   My.Resources.I_ticket_vengono_aperti_in_modalità_Sospensione_Amministrativa, MsgBoxStyle.Information, My.Resources.Attenzione)

                        End If
                    End If
                End With
            End If
            If ElencoRisultati IsNot Nothing Then ElencoRisultati.Close()
            Connessione.Close()
        End If
        ' Any failure returns False, so a suspension flag is reported only when the read succeeded
        ' and the flag is set.
        Return SospensioneAmministrativa
    End Function

#End Region

#Region "Proprietà Pubbliche"
    ''' <summary>
    ''' Exposes NumeroErrore_internal as a CodiciErrore35 value, such as -1002 after a query
    ''' timeout. CType converts any integer, including values with no named member.
    ''' </summary>
    Public ReadOnly Property CodiceErroreProcedura As CodiciErrore35
        Get
            Return CType(NumeroErrore_internal, CodiciErrore35)
        End Get
    End Property

    Public ReadOnly Property NumeroErroreProcedura As Integer
        Get
            Return NumeroErrore_internal
        End Get
    End Property

    Public ReadOnly Property AnnoRiferimento As Integer
        Get
            Return AnnoRiferimento_internal
        End Get
    End Property

    Public ReadOnly Property NumeroChiamata As Long
        Get
            Return NumeroChiamata_internal
        End Get
    End Property

    ''' <summary>
    ''' Reading returns the error flag. Assigning any value also clears the number and the
    ''' description, so setting it to False fully resets the shared error state, while setting it to
    ''' True leaves a flag with no number or text.
    ''' </summary>
    Public Property ErroreProcedura As Boolean
        Get
            Return ErroreFunzione_internal
        End Get
        Set(ByVal value As Boolean)
            ErroreFunzione_internal = value
            NumeroErrore_internal = 0
            StringaErrore_internal = ""
        End Set
    End Property

    ''' <summary>
    ''' Holds the last stored message, which may come from an exception, a resource string, or ""
    ''' after a successful read. Methods that never write it leave the previous text in place.
    ''' </summary>
    Public ReadOnly Property DescrizioneErrore As String
        Get
            Return StringaErrore_internal
        End Get
    End Property

#End Region

#Region "Metodi Privati"


    ''' <summary>
    ''' Stores the ticket year and number read back through AnnoRiferimento and NumeroChiamata. Anno
    ''' is widened from Short to Integer and Numero from Integer to Long.
    ''' </summary>
    Public Sub ImpostaValoriChiamata(ByVal Anno As Short, ByVal Numero As Integer)
        'Accetta come parametri l'anno e il numero della chiamata e si occupa di impostare le due variabili rispettive 
        'condivise (ANNOCHIAMATA_INTERNAL e NUMEROCHIAMATA_INTERNAL), che contengono il valore effettivo dell'anno e numero della chiamata
        '
        'La chiamata a questa funzione non comporta i valori di stato da azzerare, il client dovrebbe gestire in proprio la
        'chiarezza dei dati trasmessi alla stru
        'chiamante

        AnnoRiferimento_internal = Anno
        NumeroChiamata_internal = Numero

    End Sub

    ''' <summary>
    ''' Sets all three error fields in one call, unlike the ErroreProcedura setter, which always
    ''' zeroes the number and the text.
    ''' </summary>
    Public Sub ImpostaValoriDiErrore(ByVal ErroreProcedura As Boolean, ByVal DescrizioneErrore As String, ByVal NumeroErroreProcedura As Integer)


        NumeroErrore_internal = NumeroErroreProcedura
        ErroreFunzione_internal = ErroreProcedura
        StringaErrore_internal = DescrizioneErrore
    End Sub

    ''' <summary>
    ''' Converts a byte array to uppercase hexadecimal, two digits per byte, in array order. For
    ''' example, bytes 1 and 171 give "01AB". An empty array gives "".
    ''' </summary>
    Public Function SIDToString(ByVal SID As Byte()) As String
        Dim Stringa As String = ""
        Dim Indice As Integer
        ' Walks from the last byte to the first and prepends each pair, so the final string keeps
        ' the original byte order.
        For Indice = SID.Length - 1 To 0 Step -1
            ' Hex drops leading zeros, so "00" is prefixed and the right two characters are kept.
            ' For example, Hex(1) is "1", which gives "001" and then "01".
            Stringa = Right$("00" & Hex(SID(Indice)), 2) & Stringa
        Next

        SIDToString = Stringa

    End Function

    ''' <summary>
    ''' Polls IsCompleted until the asynchronous query ends. MinutiMassimaAttesa 0 waits without
    ''' limit. A positive value returns False once the elapsed minutes exceed it, checked after each
    ''' pause; with 2 minutes and 500 ms pauses that is about 240 checks. The query itself is not
    ''' cancelled on False; AnnullaQueryAsincrona does that. A negative limit returns False after the
    ''' first pause unless the query has already completed.
    ''' </summary>
    Public Function AttendiRitardoQueryAsincrona(ByRef RisultatoQueryAsincrona As IAsyncResult, ByVal MinutiMassimaAttesa As Short, ByVal MillisecondiPausaThread As Short) As Boolean
        ' Starts as True, so only the timed branch below can turn it False.
        AttendiRitardoQueryAsincrona = True
        Dim Cronometro = New System.Diagnostics.Stopwatch
        Cronometro.Start()
        ' Both callers in this class pass 0 minutes and 0 milliseconds, so they always take this
        ' branch and wait until the query completes.
        If MinutiMassimaAttesa = 0 Then
            Do Until RisultatoQueryAsincrona.IsCompleted
                ' Sleep(0) gives up the rest of the time slice without a fixed delay, so with 0
                ' milliseconds the loop checks IsCompleted as fast as the scheduler allows.
                Threading.Thread.Sleep(MillisecondiPausaThread)
            Loop
        Else
            Do Until RisultatoQueryAsincrona.IsCompleted
                Threading.Thread.Sleep(MillisecondiPausaThread)
                ' The elapsed time is compared in fractional minutes. For example, with a limit of
                ' 1, the loop stops at the first check after 60 seconds have passed.
                If Cronometro.Elapsed.TotalMinutes > MinutiMassimaAttesa Then
                    AttendiRitardoQueryAsincrona = False
                    Exit Do
                End If
            Loop
        End If
        Cronometro.Stop()
    End Function

    ''' <summary>
    ''' Cancels and ends a call that AttendiRitardoQueryAsincrona gave up on, before the timeout is
    ''' reported. An error while cancelling or ending is ignored.
    ''' </summary>
    Public Sub AnnullaQueryAsincrona(ByVal Comando As SqlCommand, ByVal RisultatoQueryAsincrona As IAsyncResult)
        ' Cancel and EndExecuteNonQuery share one Try, so an exception from Cancel also skips the
        ' End call.
        Try
            Comando.Cancel()
            Comando.EndExecuteNonQuery(RisultatoQueryAsincrona)
        Catch ex As Exception
        End Try
    End Sub

#End Region
End Class

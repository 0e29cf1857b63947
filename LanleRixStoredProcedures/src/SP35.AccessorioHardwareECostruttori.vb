' Adds or removes a hardware accessory link by calling two SQL Server stored procedures, builds
' the connection strings those calls use, and sets the authentication mode and timeouts through
' the constructors. Each call method looks up the procedure name in Schema_internal and opens a
' connection from StringaConnessione. It then checks sysobjects that the procedure exists, binds
' two output and eight input parameters, executes, and turns the @Ritorno code into a description.
' Nothing is returned: the outcome stays in the shared fields ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, read through the properties at the end, so a
' caller must read them before the next call overwrites them.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Threading.Thread
Partial Public Class SP35
#Region "Variabili Private SP"
    ''' <summary>
    ''' Maps a CodiceOggetto35 code to a database object; only its NomeOggetto is used here, as the
    ''' stored procedure name to check and execute.
    ''' </summary>
    Private Schema_internal As New Schema35
    ''' <summary>
    ''' Name of the procedure targeted by the latest call; it is also passed to
    ''' StringaDescrizioneErrore35 so the error text is looked up per procedure.
    ''' </summary>
    Private NomeComando_internal As String = ""
    ''' <summary>
    ''' Set only by the two constructors that take it, and clamped to zero or above there.
    ''' </summary>
    Private AsyncQueryTimeOut_internal As Integer = 0
    ''' <summary>
    ''' Set only by the two constructors that take it; a negative argument is stored as 0.
    ''' </summary>
    Private SleepThreadTimeOut_internal As Int16 = 0
    Private ReadOnly MOLTIPLICATORE As Integer = 99991
    Private ReadOnly DIVISORE1 As Integer = 9973
    Private ReadOnly DIVISORE2 As Integer = 9967
    Private ReadOnly DIVISORECORRETTO As Integer = 9949
    Private ReadOnly DIVISOREERRATO As Integer = 9941
    ''' <summary>
    ''' Used only when SwUsaConnessioniTrusted_internal is False, where it goes into the connection
    ''' string as user id.
    ''' </summary>
    Private NomeUtenteSQL_internal As String = ""
    ''' <summary>
    ''' Written verbatim into the connection string as password, only for SQL logins.
    ''' </summary>
    Private PasswordUtenteSQL_internal As String = ""
    ''' <summary>
    ''' Defaults to True, and every constructor sets it again: True selects Integrated Security,
    ''' False the user id and password pair.
    ''' </summary>
    Private SwUsaConnessioniTrusted_internal As Boolean = True
#End Region
    '**********************************************************************************************
    '
    '                                        Procedure 3.5.0.350
    '
    '**********************************************************************************************
    '***** SPAccessorioHardwareAggiungi ****
    Friend Sub SPAccessorioHardwareAggiungi350(NomeServer As String, _
                                               NomeDataBase As String, _
                                               SwTestaDirittiEsecuzione As Boolean, _
                                               SIDOrganizzazione As Guid, _
                                               SIDTipoHardware As Guid, _
                                               SIDProduttoreHardware As Guid, _
                                               SIDModelloHardware As Guid, _
                                               SIDTipoHardwareAccessorio As Guid, _
                                               SIDProduttoreHardwareAccessorio As Guid, _
                                               SIDModelloHardwareAccessorio As Guid)

        ' Error state is reset before anything else, so a result left by an earlier call on this
        ' instance cannot be mistaken for this call's outcome.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAccessorioHardwareAggiungi).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        '
        ' *** inizializza la connessione al database
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ' The same variable holds first the existence-check query and then the stored procedure
        ' command.
        Dim Comando As SqlCommand
        ' Tracks only whether Open failed; it starts False and, when set, skips every database
        ' step and lands in the final Else branch.
        Dim ErroreLocale As Boolean
        '
        '
        ' *** si connette al database
        Try

            ' If Open throws, the exception text is kept and the final Else sets
            ' ErroreFunzione_internal, leaving NumeroErrore_internal at 0.
            Connessione.Open()
        Catch ex As Exception
            ErroreLocale = True
            StringaErrore_internal = ex.Message
        End Try
        '
        If ErroreLocale = False Then
            '
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id returns NULL when no dbo object has this name, so the query returns no
            ' rows and the procedure is reported as unavailable instead of failing at execution.
            StringaSQL_internal += " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
            ' NomeComando_internal is joined straight into the SQL text, so the name from
            ' Schema_internal must not contain a closing bracket.
            Comando = New SqlCommand(StringaSQL_internal, Connessione)

            Try
                ' The reader goes into a shared field; it must be closed before the next command
                ' runs on this connection, which can have only one open reader at a time.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            '
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Only whether any row exists matters; no column is read.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' A missing procedure is treated as an error with a resource text, and
                        ' NumeroErrore_internal stays 0.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing here frees the connection for the stored procedure command built
                    ' below.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                '
                ' *** prepara il comando x la select
                Try
                    ' A new command replaces the check query; with CommandType.StoredProcedure the
                    ' text is treated as a procedure name and the parameters are bound by name.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    '
                    ' *** aggiunge i parametri
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' @Ritorno is an Output parameter, not a ReturnValue, so the procedure has to
                    ' assign it as an OUTPUT argument for a result code to arrive.
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    '
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size; 4000 is the
                    ' largest non-max nvarchar length, and longer server text would be cut to it.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    '
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Assigned through a lookup by name; this is the same object just returned by
                    ' Add.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    '
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Every identifier is sent as a uniqueidentifier exactly as received; no check
                    ' is done on the client side.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    '
                    NomeParametroSQL_internal = "@SIDTipoHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoHardware
                    '
                    NomeParametroSQL_internal = "@SIDProduttoreHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDProduttoreHardware
                    '
                    NomeParametroSQL_internal = "@SIDModelloHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDModelloHardware
                    '
                    NomeParametroSQL_internal = "@SIDTipoHardwareAccessorio"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoHardwareAccessorio
                    '
                    NomeParametroSQL_internal = "@SIDProduttoreHardwareAccessorio"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDProduttoreHardwareAccessorio
                    '
                    NomeParametroSQL_internal = "@SIDModelloHardwareAccessorio"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDModelloHardwareAccessorio
                    '
                    ' *** esegue la query
                    Try
                        ' A failure here sets code 1001 and keeps the exception text; the later
                        ' translation block is skipped, so this text reaches DescrizioneErrore
                        ' unchanged.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        ' *** legge il valore di ritorno della SP
                        Try
                            ' Value is an Object converted implicitly to Integer; a DBNull from a
                            ' procedure that never set @Ritorno throws here and is mapped to -1.
                            NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        ' *** legge la stringa di errore
                        Try
                            ' This always replaces the text set in the Catch above: with the
                            ' server's @StringaErrore, or with an empty string if that cannot be
                            ' read.
                            StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        '
                        If NumeroErrore_internal > 0 Then
                            ' Only a positive code counts as success, so 0 (the value @Ritorno was
                            ' sent with) means failure.
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' *** set del testo dell'errore
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            ' Example: @Ritorno 3 gives success and the text from
                            ' StringaDescrizioneErrore35(name, 3); @Ritorno -2 gives failure and
                            ' keeps the server's @StringaErrore text untranslated.
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' *** chiude la connessione
            Connessione.Close()

        Else
            ' Reached only when Open failed; the connection was never opened, so no Close is
            ' needed.
            ErroreFunzione_internal = True
        End If
    End Sub

    '***** SPAccessorioHardwareRimuovi ****
    Friend Sub SPAccessorioHardwareRimuovi350(NomeServer As String, _
                                               NomeDataBase As String, _
                                               SwTestaDirittiEsecuzione As Boolean, _
                                               SIDOrganizzazione As Guid, _
                                               SIDTipoHardware As Guid, _
                                               SIDProduttoreHardware As Guid, _
                                               SIDModelloHardware As Guid, _
                                               SIDTipoHardwareAccessorio As Guid, _
                                               SIDProduttoreHardwareAccessorio As Guid, _
                                               SIDModelloHardwareAccessorio As Guid)

        ' Follows the same steps and the same parameter list as SPAccessorioHardwareAggiungi350,
        ' but targets the object registered under SPAccessorioHardwareRimuovi.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAccessorioHardwareRimuovi).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        '
        ' *** inizializza la connessione al database
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand
        Dim ErroreLocale As Boolean
        '
        '
        ' *** si connette al database
        Try

            ' An open failure leaves ErroreLocale set; the final Else then reports the error with
            ' code 0 and the exception text.
            Connessione.Open()
        Catch ex As Exception
            ErroreLocale = True
            StringaErrore_internal = ex.Message
        End Try
        '
        If ErroreLocale = False Then
            '
            StringaSQL_internal = "Select * from Sysobjects"
            ' If the removal procedure is absent from dbo, the check finds no rows and the
            ' resource message is reported without attempting execution.
            StringaSQL_internal += " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
            Comando = New SqlCommand(StringaSQL_internal, Connessione)

            Try
                ' The reader must be closed before the next command runs, which the With block
                ' below does in both branches.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            '
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing frees the connection for the stored procedure command.
                    .Close()
                End With
            End If
            If ErroreFunzione_internal = False Then
                '
                ' *** prepara il comando x la select
                Try
                    ' The procedure name is used as the command text; parameters are bound by
                    ' name.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    '
                    ' *** aggiunge i parametri
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' The procedure must write @Ritorno as an OUTPUT argument; the initial 0 would
                    ' otherwise be read back as a failure.
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    '
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Without this Size the nvarchar output parameter could not be bound.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    '
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    '
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    '
                    NomeParametroSQL_internal = "@SIDTipoHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoHardware
                    '
                    NomeParametroSQL_internal = "@SIDProduttoreHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDProduttoreHardware
                    '
                    NomeParametroSQL_internal = "@SIDModelloHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDModelloHardware
                    '
                    NomeParametroSQL_internal = "@SIDTipoHardwareAccessorio"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoHardwareAccessorio
                    '
                    NomeParametroSQL_internal = "@SIDProduttoreHardwareAccessorio"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDProduttoreHardwareAccessorio
                    '
                    NomeParametroSQL_internal = "@SIDModelloHardwareAccessorio"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDModelloHardwareAccessorio
                    '
                    ' *** esegue la query
                    Try
                        ' On failure the code becomes 1001 and the exception text is kept, because
                        ' the translation block below is skipped.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        ' *** legge il valore di ritorno della SP
                        Try
                            ' A DBNull or a value that cannot convert throws and is mapped to -1.
                            NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        ' *** legge la stringa di errore
                        Try
                            ' Overwrites any exception text from the read above with the server
                            ' text, or with empty.
                            StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        '
                        If NumeroErrore_internal > 0 Then
                            ' A positive code is success; zero and negative codes are failures.
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' *** set del testo dell'errore
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            ' Example: code 1 gives success with its translated text; code -1
                            ' keeps the raw @StringaErrore text because translation is skipped.
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' *** chiude la connessione
            Connessione.Close()

        Else
            ErroreFunzione_internal = True
        End If
    End Sub

#Region "Costruttori"
    ''' <summary>
    ''' Integrated Security is used; a zero or negative timeout falls back to 30 seconds. Example:
    ''' New(0) produces "Connect Timeout=30".
    ''' </summary>
    Public Sub New(ConnectionTimeOut As Int16)
        SwUsaConnessioniTrusted_internal = True
        If ConnectionTimeOut <= 0 Then
            ConnectionTimeOut_internal = 30
        Else
            ConnectionTimeOut_internal = ConnectionTimeOut
        End If
    End Sub

    ''' <summary>
    ''' Selects SQL login; the user and password are stored as given and written into every
    ''' connection string.
    ''' </summary>
    Public Sub New(ConnectionTimeOut As Int16, UtenteSQL As String, PasswordSQL As String)
        SwUsaConnessioniTrusted_internal = False
        If ConnectionTimeOut <= 0 Then
            ConnectionTimeOut_internal = 30
        Else
            ConnectionTimeOut_internal = ConnectionTimeOut
        End If
        NomeUtenteSQL_internal = UtenteSQL
        PasswordUtenteSQL_internal = PasswordSQL
    End Sub

    ''' <summary>
    ''' The default timeout here is 5 seconds, not 30. Example: New(-3, -1, 200) stores 5, 0 and
    ''' 200.
    ''' </summary>
    Public Sub New(ConnectionTimeOut As Int16, AsyncQueryTimeOut As Integer, SleepThreadTimeOut As Int16)
        SwUsaConnessioniTrusted_internal = True
        If ConnectionTimeOut <= 0 Then
            ConnectionTimeOut_internal = 5
        Else
            ConnectionTimeOut_internal = ConnectionTimeOut
        End If
        ' Only negatives are clamped, so 0 is kept as 0.
        If AsyncQueryTimeOut < 0 Then
            AsyncQueryTimeOut_internal = 0
        Else
            AsyncQueryTimeOut_internal = AsyncQueryTimeOut
        End If
        If SleepThreadTimeOut < 0 Then
            SleepThreadTimeOut_internal = 0
        Else
            SleepThreadTimeOut_internal = SleepThreadTimeOut
        End If
    End Sub

    ''' <summary>
    ''' Combines the SQL-login setup with the same timeout clamping as the trusted three-argument
    ''' constructor.
    ''' </summary>
    Public Sub New(ConnectionTimeOut As Int16, AsyncQueryTimeOut As Integer, SleepThreadTimeOut As Int16, UtenteSQL As String, PasswordSQL As String)
        SwUsaConnessioniTrusted_internal = False
        If ConnectionTimeOut <= 0 Then
            ConnectionTimeOut_internal = 5
        Else
            ConnectionTimeOut_internal = ConnectionTimeOut
        End If
        If AsyncQueryTimeOut < 0 Then
            AsyncQueryTimeOut_internal = 0
        Else
            AsyncQueryTimeOut_internal = AsyncQueryTimeOut
        End If
        If SleepThreadTimeOut < 0 Then
            SleepThreadTimeOut_internal = 0
        Else
            SleepThreadTimeOut_internal = SleepThreadTimeOut
        End If
        NomeUtenteSQL_internal = UtenteSQL
        PasswordUtenteSQL_internal = PasswordSQL
    End Sub
#End Region

#Region "Stringhe di connessione"
    ''' <summary>
    ''' Example: trusted mode, server S, database D, timeout 30 gives "Persist Security
    ''' Info=False;Integrated Security=SSPI;database=D;server=S;Connect Timeout=30"; values are
    ''' inserted unescaped.
    ''' </summary>
    Friend Function StringaConnessione(NomeServer As String, NomeDataBase As String) As String
        Dim Risultato As String
        If SwUsaConnessioniTrusted_internal Then
            Risultato = "Persist Security Info=False;"
            Risultato += "Integrated Security=SSPI;"
            Risultato = Risultato & "database=" & NomeDataBase & ";"
            Risultato = Risultato & "server=" & NomeServer & ";"
            ' CInt before CStr writes the timeout as whole-number text, the only form the keyword
            ' accepts.
            Risultato = Risultato & "Connect Timeout=" & CStr(CInt(ConnectionTimeOut_internal))
        Else
            Risultato = "Persist Security Info=False;"
            Risultato = Risultato & "database=" & NomeDataBase & ";"
            Risultato = Risultato & "server=" & NomeServer & ";"
            ' The SQL-login branch leaves out Integrated Security, so the user id and password
            ' decide authentication.
            Risultato = Risultato & "user id=" & NomeUtenteSQL_internal & ";"
            Risultato = Risultato & "password=" & PasswordUtenteSQL_internal & ";"
            Risultato = Risultato & "Connect Timeout=" & CStr(CInt(ConnectionTimeOut_internal))
        End If
        Return Risultato
    End Function

    ''' <summary>
    ''' Identical to StringaConnessione.
    ''' Without Asynchronous Processing=true: .NET Framework 4.5 and later ignore it (the Begin/End
    ''' command methods work without it) and Mono's SqlClient refuses it (NotSupportedException).
    ''' </summary>
    Friend Function StringaConnessioneAsincrona(NomeServer As String, NomeDataBase As String) As String
        ' Connection-string keywords and the false value are read without regard to case, so this
        ' string behaves like the one from StringaConnessione.
        Dim Risultato As String
        If SwUsaConnessioniTrusted_internal Then
            Risultato = "Persist Security Info=false;"
            Risultato += "Integrated Security=SSPI;"
            Risultato = Risultato & "database=" & NomeDataBase & ";"
            Risultato = Risultato & "server=" & NomeServer & ";"
            Risultato = Risultato & "Connect Timeout=" & CStr(CInt(ConnectionTimeOut_internal))
        Else
            Risultato = "Persist Security Info=false;"
            Risultato = Risultato & "database=" & NomeDataBase & ";"
            Risultato = Risultato & "server=" & NomeServer & ";"
            Risultato = Risultato & "user id=" & NomeUtenteSQL_internal & ";"
            Risultato = Risultato & "password=" & PasswordUtenteSQL_internal & ";"
            Risultato = Risultato & "Connect Timeout=" & CStr(CInt(ConnectionTimeOut_internal))
        End If
        Return Risultato
    End Function
#End Region

#Region "Proprieta"
    ''' <summary>
    ''' Returns a field that nothing in this code sets.
    ''' </summary>
    Friend ReadOnly Property NumeroChiamata As Long
        Get
            Return NumeroChiamata_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns a field that nothing in this code sets.
    ''' </summary>
    Friend ReadOnly Property AnnoRiferimento As Integer
        Get
            Return AnnoRiferimento_internal
        End Get
    End Property

    Friend ReadOnly Property NumeroErroreProcedura As Integer
        Get
            Return NumeroErrore_internal
        End Get
    End Property

    ''' <summary>
    ''' Setting the flag also clears the code and the text. Example: ErroreProcedura = False returns
    ''' the instance to a clean state with code 0 and an empty description.
    ''' </summary>
    Friend Property ErroreProcedura As Boolean
        Get
            Return ErroreFunzione_internal
        End Get
        Set(value As Boolean)
            ErroreFunzione_internal = value
            NumeroErrore_internal = 0
            StringaErrore_internal = ""
        End Set
    End Property

    Friend ReadOnly Property DescrizioneErrore As String
        Get
            ' Depending on where the call stopped, this holds exception text, the resource
            ' message, the server's @StringaErrore, or the description from
            ' StringaDescrizioneErrore35.
            Return StringaErrore_internal
        End Get
    End Property
#End Region

End Class

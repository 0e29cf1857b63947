' Runs stored procedures that change print-module data: setting an organization's call-print
' module, clearing a module page, and creating an element on a page. Each procedure method builds
' a connection string from the authentication mode and timeout chosen in the constructor. It then
' opens a connection, checks through sysobjects that the named procedure exists in dbo, runs it,
' and reads back a @Ritorno code. Results are not returned but left in ErroreFunzione,
' NumeroErrore and StringaErrore. Each call resets and overwrites those fields, so callers read
' them before the next call on the same instance.
Imports System.Data.SqlClient

Partial Public Class SP25

    ''' <summary>
    ''' Resolves each procedure code to its database object name through
    ''' OggettoDataBase(...).NomeOggetto; one instance serves every call made on this object.
    ''' </summary>
    Private Schema As New Schema25

    Private ErroreFunzione As Boolean
    Private NumeroErrore As Integer
    ''' <summary>
    ''' Message for the last call: an exception text, a resource message chosen from NumeroErrore,
    ''' or empty after a successful existence check.
    ''' </summary>
    Private StringaErrore As String

    ''' <summary>
    ''' Scratch fields reused while each parameter is added; after a call they only reflect the last
    ''' parameter built.
    ''' </summary>
    Private ParametroSQL As SqlParameter

    Private TipoParametroSQL As SqlDbType
    Private NomeParametroSQL As String

    ''' <summary>
    ''' Reader over the sysobjects lookup; it must be closed before the stored procedure runs on the
    ''' same connection.
    ''' </summary>
    Private TabellaSQL As SqlDataReader
    ''' <summary>
    ''' Procedure name for the current call, used for the existence check, for the command text and
    ''' inside the unspecified-error message.
    ''' </summary>
    Private NomeComando As String
    ''' <summary>
    ''' Seconds written as Connect Timeout; every constructor replaces zero or negative input with a
    ''' fallback, so it stays positive.
    ''' </summary>
    Private ConnectionTimeOut As Short
    ''' <summary>
    ''' Kept at 0 unless a three-timeout constructor supplies a value, which is clamped so it is
    ''' never negative.
    ''' </summary>
    Private AsyncQueryTimeOut As Integer = 0
    ''' <summary>
    ''' Follows the same rule: 0 by default, negatives from the constructor raised to 0.
    ''' </summary>
    Private SleepThreadTimeOut As Short = 0

    Private AnnoRiferimentoInterno As Integer
    Private NumeroChiamataInterno As Long

    Private MOLTIPLICATORE As Integer = &H297A
    Private DIVISORE1 As Integer = &H525
    Private DIVISORE2 As Integer = &H525
    Private DIVISORECORRETTO As Integer = &H6B1
    Private DIVISOREERRATO As Integer = &H77F

    ''' <summary>
    ''' Text of the existence query, rebuilt at the start of each procedure call.
    ''' </summary>
    Private StringaSQL As String

    ''' <summary>
    ''' Read only when SwUsaConnessioniTrusted is False; the trusted constructors leave both empty.
    ''' </summary>
    Private NomeUtenteSQL As String = ""
    Private PasswordUtenteSQL As String = ""
    ''' <summary>
    ''' Chooses Integrated Security (True) or SQL user id and password (False) when a connection
    ''' string is built; only the constructors taking credentials end with False.
    ''' </summary>
    Private SwUsaConnessioniTrusted As Boolean = True

    ''' <summary>
    ''' Trusted-connection constructor: a timeout of zero or less falls back to 30 seconds, so
    ''' New(0) yields Connect Timeout=30 while New(15) yields 15.
    ''' </summary>
    Public Sub New(ByVal ConnTimeOut As Short)
        SwUsaConnessioniTrusted = True
        If ConnTimeOut <= 0 Then
            ConnectionTimeOut = 30
        Else
            ConnectionTimeOut = ConnTimeOut
        End If
    End Sub


    ''' <summary>
    ''' Same timeout rule as the trusted form, but the final assignment switches to SQL
    ''' authentication and stores the given user and password.
    ''' </summary>
    Public Sub New(ByVal ConnTimeOut As Short, ByVal UtenteSQL As String, ByVal PasswordSQL As String)
        SwUsaConnessioniTrusted = True
        SwUsaConnessioniTrusted = False
        If ConnTimeOut <= 0 Then
            ConnectionTimeOut = 30
        Else
            ConnectionTimeOut = ConnTimeOut
        End If
        NomeUtenteSQL = UtenteSQL
        PasswordUtenteSQL = PasswordSQL
    End Sub

    ''' <summary>
    ''' Trusted constructor with extra timeouts: a connection timeout of zero or less falls back to
    ''' 5 seconds instead of 30. Negative async-query or sleep values become 0, while zero and
    ''' positive values are kept.
    ''' </summary>
    Public Sub New(ByVal ConnectionTO As Short, ByVal AsyncQueryTO As Integer, ByVal SleepThreadTO As Short)
        SwUsaConnessioniTrusted = True
        If ConnectionTO <= 0 Then
            ConnectionTimeOut = 5
        Else
            ConnectionTimeOut = ConnectionTO
        End If

        If AsyncQueryTO < 0 Then
            AsyncQueryTimeOut = 0
        Else
            AsyncQueryTimeOut = AsyncQueryTO
        End If
        If SleepThreadTO < 0 Then
            SleepThreadTimeOut = 0
        Else
            SleepThreadTimeOut = SleepThreadTO
        End If
    End Sub


    ''' <summary>
    ''' Combines the three-timeout rules (fallback 5, negatives clamped to 0) with SQL
    ''' authentication using the supplied credentials.
    ''' </summary>
    Public Sub New(ByVal ConnectionTO As Short, ByVal AsyncQueryTO As Integer, ByVal SleepThreadTO As Short, ByVal UtenteSQL As String, ByVal PasswordSQL As String)
        SwUsaConnessioniTrusted = True
        SwUsaConnessioniTrusted = False
        If ConnectionTO <= 0 Then
            ConnectionTimeOut = 5
        Else
            ConnectionTimeOut = ConnectionTO
        End If

        If AsyncQueryTO < 0 Then
            AsyncQueryTimeOut = 0
        Else
            AsyncQueryTimeOut = AsyncQueryTO
        End If
        If SleepThreadTO < 0 Then
            SleepThreadTimeOut = 0
        Else
            SleepThreadTimeOut = SleepThreadTO
        End If

        NomeUtenteSQL = UtenteSQL
        PasswordUtenteSQL = PasswordSQL
    End Sub


    ''' <summary>
    ''' Concatenates keyword=value pairs in a fixed order, ending with Connect Timeout and no
    ''' trailing semicolon. For example, trusted mode with server SRV, database DB and timeout 30
    ''' gives Persist Security Info=False;Integrated Security=SSPI;database=DB;server=SRV;Connect
    ''' Timeout=30. With credentials, Integrated Security is left out and user id and password
    ''' follow server.
    ''' </summary>
    Friend Function StringaConnessione(ByVal NomeServer As String, ByVal NomeDataBase As String) As String
        Dim Conn As String
        If SwUsaConnessioniTrusted Then
            Conn = "Persist Security Info=False;"
            Conn = Conn & "Integrated Security=SSPI;"
            Conn = Conn & "database=" & NomeDataBase & ";"
            Conn = Conn & "server=" & NomeServer & ";"
            Conn = Conn & "Connect Timeout=" & ConnectionTimeOut
        Else
            Conn = "Persist Security Info=False;"
            Conn = Conn & "database=" & NomeDataBase & ";"
            Conn = Conn & "server=" & NomeServer & ";"
            Conn = Conn & "user id=" & NomeUtenteSQL & ";"
            Conn = Conn & "password=" & PasswordUtenteSQL & ";"
            Conn = Conn & "Connect Timeout=" & ConnectionTimeOut
        End If
        Return Conn


    End Function

    ''' <summary>
    ''' Builds the same string as StringaConnessione.
    ''' Without Asynchronous Processing=true: .NET Framework 4.5 and later ignore it (the Begin/End
    ''' command methods work without it) and Mono's SqlClient refuses it (NotSupportedException).
    ''' </summary>
    Friend Function StringaConnessioneAsincrona(ByVal NomeServer As String, ByVal NomeDataBase As String) As String
        ' Same pairs in the same order as StringaConnessione in both branches; only the spelling
        ' of false differs, and SqlClient parses that value without regard to case.
        Dim Conn As String
        If SwUsaConnessioniTrusted Then
            Conn = "Persist Security Info=false;"
            Conn = Conn & "Integrated Security=SSPI;"
            Conn = Conn & "database=" & NomeDataBase & ";"
            Conn = Conn & "server=" & NomeServer & ";"
            Conn = Conn & "Connect Timeout=" & ConnectionTimeOut
        Else
            Conn = "Persist Security Info=false;"
            Conn = Conn & "database=" & NomeDataBase & ";"
            Conn = Conn & "server=" & NomeServer & ";"
            Conn = Conn & "user id=" & NomeUtenteSQL & ";"
            Conn = Conn & "password=" & PasswordUtenteSQL & ";"
            Conn = Conn & "Connect Timeout=" & ConnectionTimeOut
        End If
        Return Conn

    End Function

    ''' <summary>
    ''' Reports whether a connection to the database can be opened: True when Open succeeds, False
    ''' on any exception. An unreachable server, a rejected login and a missing database therefore
    ''' all give False. Despite its name, Errore holds the success flag.
    ''' </summary>
    Friend Function DataBaseEsistente(ByVal Server As String, ByVal DataBase As String) As Boolean

        Dim ConnS As SqlConnection
        Dim Errore As Boolean = True

        ConnS = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnS.Open()
        Catch ex As Exception
            Errore = False
        End Try
        ' Closes only a connection that actually opened; after a failed Open there is nothing to
        ' release.
        If Errore Then
            ConnS.Close()
        End If
        Return Errore

    End Function

    Friend Sub ImpostaModuloStampaPredefinito(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDModuloStampaChiamate As Guid, ByVal ModuloStampaChiamateBloccato As Boolean)

        Dim ConnS As SqlConnection
        Dim ErroreConnessione As Boolean
        Dim Comando As SqlCommand

        ' Name lookup and outcome reset come first, so a failure later in this call is never mixed
        ' with the previous call's flag and code.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPOrganizzazioneModuloStampaModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ConnS = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnS.Open()
        Catch ex As Exception
            ' ErroreConnessione is local and starts False on every call, so only this Open decides
            ' it.
            ErroreConnessione = True
            StringaErrore = ex.Message()
        End Try

        If ErroreConnessione = False Then
            ' Confirms the procedure exists in dbo before calling it. object_id returns NULL for
            ' an unknown name, the query then returns no rows, and the call stops with the
            ' not-available message. The name is passed as a parameter, wrapped as [dbo].[name].
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, ConnS)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message()
            End Try

            ' Skipped when the lookup itself threw; otherwise HasRows alone decides between going
            ' on and the not-available message.
            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader has to be closed here: without multiple active result sets,
                    ' SqlClient refuses to run the next command on this connection while a reader
                    ' is open.
                    .Close()
                End With
            End If


            If ErroreFunzione = False Then
                Try
                    ' With CommandType.StoredProcedure the text is the procedure name, and
                    ' parameters are bound by name, so each name added below must match one the
                    ' procedure declares.
                    Comando = New SqlCommand(NomeComando, ConnS)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message()
                End Try
                If ErroreFunzione = False Then

                    ' @Ritorno is seeded with 0 and sent InputOutput. If the procedure never
                    ' assigns it, 0 comes back and counts as a failure, reported with the
                    ' unspecified-error text and [0].
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters.Item(NomeParametroSQL).Value = 0
                    Comando.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@SIDModuloStampaChiamate"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = SIDModuloStampaChiamate

                    NomeParametroSQL = "@ModuloStampaChiamateBloccato"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = ModuloStampaChiamateBloccato


                    Try
                        ' Any exception here, including an error raised inside the procedure, is
                        ' reported as 1001 with the exception message, and @Ritorno is not read.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try


                    If ErroreFunzione = False Then
                        ' Positive codes mean success, zero or negative mean failure. For example,
                        ' 1 gives the configuration-changed message with ErroreFunzione False, and
                        ' -5 gives the read-only organization message with it True. An unlisted 7
                        ' still counts as success but gets the unspecified-error text with the
                        ' procedure name and [7].
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Configurazione_modificata_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                        End Select
                    End If
                End If
            End If

            ' Reached on every path that got past Open without throwing, so the connection is
            ' closed even when the existence check or the execution failed.
            ConnS.Close()
        Else
            ' Connection failure: the flag must be set here because the reset above cleared it.
            ' NumeroErrore stays 0 and StringaErrore holds the exception text from Open.
            ErroreFunzione = True
        End If


    End Sub

    ''' <summary>
    ''' Runs the procedure that removes every element from one page of a print module, identified by
    ''' module and page GUIDs. It follows the same sequence as ImpostaModuloStampaPredefinito (open,
    ''' existence check, execute, map the code); only the parameters and messages differ.
    ''' </summary>
    Friend Sub ModuliStampaEliminaTuttiGliElementi(ByVal Server As String, ByVal DataBase As String, ByVal SIDModuloStampa As Guid, ByVal SIDPagina As Guid)

        Dim ConnS As SqlConnection
        Dim ErroreConnessione As Boolean
        Dim Comando As SqlCommand

        ' Resolve the name and clear flag and code before anything can fail.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPModuloStampaPaginaEliminaElementi).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ConnS = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnS.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message()
        End Try

        If ErroreConnessione = False Then
            ' Same dbo existence check; a missing procedure sets the not-available message and
            ' skips the call.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, ConnS)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message()
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Must close before the procedure runs on this connection, as in the other
                    ' methods.
                    .Close()
                End With
            End If


            If ErroreFunzione = False Then
                Try
                    ' Guarded separately so a failure building the command still falls through to
                    ' the close below.
                    Comando = New SqlCommand(NomeComando, ConnS)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message()
                End Try
                If ErroreFunzione = False Then

                    ' Seeded with 0 and InputOutput, so a procedure that never sets it produces a
                    ' failure with [0] in the message.
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters.Item(NomeParametroSQL).Value = 0
                    Comando.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDModuloStampa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = SIDModuloStampa

                    NomeParametroSQL = "@SIDPagina"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = SIDPagina

                    Try
                        ' Exceptions become code 1001 and leave @Ritorno unread.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try


                    If ErroreFunzione = False Then
                        ' Code map for this procedure: 1 means the objects were removed, -4 a
                        ' failure resetting the page's Z order, -3 outside the licence terms, and
                        ' -1 a generic execution error. Any other value gets the unspecified-error
                        ' text, though unlisted positives still leave ErroreFunzione False.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetti_eliminati_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_l_azzeramento_dell_ordine_Z_nella_pagina_specificata
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                        End Select
                    End If
                End If
            End If

            ' Closed on every non-throwing path after a successful Open.
            ConnS.Close()
        Else
            ' Open failed: NumeroErrore stays 0 and StringaErrore holds the exception text.
            ErroreFunzione = True
        End If


    End Sub

    ''' <summary>
    ''' Runs the procedure that creates an element on a print-module page. It passes position, size,
    ''' resize flags, image bytes, font, colours, alignment, format string, line count and border.
    ''' The sequence matches the other two methods; what differs is the long parameter list and a
    ''' code map that also accepts 2.
    ''' </summary>
    Friend Sub ModuliStampaNuovoElemento(ByVal Server As String, ByVal DataBase As String, ByVal SIDModuloStampa As Guid, ByVal SIDPagina As Guid, ByVal CodiceElemento As Short, ByVal ElementoTop As Integer, ByVal ElementoLeft As Integer, ByVal ElementoWidth As Integer, ByVal ElementoHeight As Integer, ByVal ResizableNS As Boolean, ByVal ResizableWE As Boolean, ByVal ImageElemento() As Byte, ByVal FontName As String, ByVal FontSize As Byte, ByVal ForeColor As Integer, ByVal ForeColorTransparent As Boolean, ByVal BackColor As Integer, ByVal BackColorTransparent As Boolean, ByVal FontBold As Boolean, ByVal FontItalic As Boolean, ByVal FontUnderline As Boolean, ByVal FontHorizontalAlignment As Byte, ByVal FontVerticalAlignment As Byte, ByVal FontFormatString As String, ByVal RigheElemento As Byte, ByVal Border As Boolean)

        Dim ConnS As SqlConnection
        Dim ErroreConnessione As Boolean
        Dim Comando As SqlCommand

        ' Name lookup and reset of flag and code, as in the other methods.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPModuloStampaPaginaCreaElemento).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ConnS = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnS.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message()
        End Try

        If ErroreConnessione = False Then
            ' Same existence check against sysobjects for [dbo].[name].
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, ConnS)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message()
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader frees the connection for the stored procedure call.
                    .Close()
                End With
            End If


            If ErroreFunzione = False Then
                Try
                    Comando = New SqlCommand(NomeComando, ConnS)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message()
                End Try
                If ErroreFunzione = False Then

                    ' InputOutput with a seed of 0, so an unassigned @Ritorno is read back as a
                    ' failure.
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters.Item(NomeParametroSQL).Value = 0
                    Comando.Parameters.Item(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDModuloStampa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = SIDModuloStampa

                    NomeParametroSQL = "@SIDPagina"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = SIDPagina

                    ' Each .NET type fits its SQL type: Short to SmallInt, Integer to Int, Byte to
                    ' TinyInt (0 to 255), Boolean to Bit.
                    NomeParametroSQL = "@CodiceElemento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = CodiceElemento

                    NomeParametroSQL = "@ElementoTop"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = ElementoTop

                    NomeParametroSQL = "@ElementoLeft"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = ElementoLeft

                    NomeParametroSQL = "@ElementoWidth"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = ElementoWidth

                    NomeParametroSQL = "@ElementoHeight"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = ElementoHeight

                    NomeParametroSQL = "@ResizableNS"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = ResizableNS

                    NomeParametroSQL = "@ResizableWE"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = ResizableWE

                    ' The image parameter carries the byte array exactly as supplied.
                    NomeParametroSQL = "@ImageElemento"
                    TipoParametroSQL = SqlDbType.Image
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = ImageElemento

                    ' VarChar parameters are added without a size, so SqlClient sizes each from
                    ' the string assigned to it.
                    NomeParametroSQL = "@FontName"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = FontName

                    NomeParametroSQL = "@FontSize"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = FontSize

                    NomeParametroSQL = "@ForeColor"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = ForeColor

                    NomeParametroSQL = "@ForeColorTransparent"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = ForeColorTransparent

                    NomeParametroSQL = "@BackColor"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = BackColor

                    NomeParametroSQL = "@BackColorTransparent"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = BackColorTransparent

                    NomeParametroSQL = "@FontBold"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = FontBold

                    NomeParametroSQL = "@FontItalic"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = FontItalic

                    NomeParametroSQL = "@FontUnderline"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = FontUnderline

                    NomeParametroSQL = "@FontHorizontalAlignment"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = FontHorizontalAlignment

                    NomeParametroSQL = "@FontVerticalAlignment"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = FontVerticalAlignment

                    NomeParametroSQL = "@FontFormatString"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = FontFormatString

                    NomeParametroSQL = "@RigheElemento"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = RigheElemento

                    NomeParametroSQL = "@Border"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters.Item(NomeParametroSQL).Value = Border


                    Try
                        ' Exceptions become code 1001 with the exception message; @Ritorno is then
                        ' not read.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try


                    If ErroreFunzione = False Then
                        ' Both 1 (created) and 2 (modified) are positive and count as success. -1
                        ' and -2 share the generic execution-error message, -5 is a Z-order update
                        ' failure, -4 a missing parent object, and -3 outside the licence. For
                        ' example, 2 leaves ErroreFunzione False with the modified message, while
                        ' -2 sets it True.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_l_aggiornamento_dell_ordine_Z_nella_pagina_specificata
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                        End Select
                    End If
                End If
            End If

            ' Closed on every path past a successful Open that does not throw.
            ConnS.Close()
        Else
            ' Open failed: flag set, NumeroErrore left at 0, StringaErrore holding the exception
            ' text.
            ErroreFunzione = True
        End If


    End Sub

End Class

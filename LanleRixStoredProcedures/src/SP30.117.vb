' Calls two database procedures, found through the object codes LX002 and LX008, in forms that
' match different parameter lists, and reports each outcome through the shared fields
' ErroreFunzione, NumeroErrore and StringaErrore. Every method takes the same path: it opens a new
' connection from Server and DataBase, checks sysobjects for the dbo procedure, builds the
' parameter list for that signature, runs it and reads the output parameters. The LX002 methods
' turn an output code into a ConfigurazioneLanleRix value or return a count, and the LX008 methods
' send a demo version and turn the returned status into a message. Each call resets ErroreFunzione
' and NumeroErrore at its start, so a caller must read these fields after one call and before the
' next. A function's return value means something only when ErroreFunzione is False.
Imports LanleRix.Dati

Partial Public Class SP30

#Region "Variabili"

#End Region

#Region "Procedure Demo"

    Friend Function LX002_ConfigurazioneApplicazioneReale300(ByVal Server As String, ByVal DataBase As String) As ConfigurazioneLanleRix
        ' Kept apart from ErroreFunzione so that a failed Open skips every later step and reaches
        ' the final Else, which is the only place that then sets ErroreFunzione.
        Dim ErroreConnessione As Boolean = False
        ' The same name is used in the existence query and later as the command text, so both
        ' steps always point at one object. Changing the object code here changes both at once.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX002).NomeOggetto
        ' Cleared first so that no flag or code left by an earlier call on this instance shows up
        ' in this call's result.
        ErroreFunzione = False
        NumeroErrore = 0

        ' A new connection object for each call, built by StringaConnessione from the two
        ' arguments.
        Dim DB As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ' Any exception from Open, such as an unreachable server or a refused login, is caught
            ' and its message kept. The method does not rethrow it.
            DB.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then
            ' object_id returns NULL when no dbo object has this name, and "id = NULL" matches no
            ' row, so an empty result means the procedure is not installed in this database.
            StringaSQL = "Select * from Sysobjects"
            ' The name sits in square brackets inside a Unicode literal, so object_id looks only
            ' in the dbo schema. A procedure with this name in another schema counts as missing.
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            Dim MyComando As New SqlClient.SqlCommand(StringaSQL, DB)
            Try
                ' The reader goes into the shared TabellaSQL field and is only tested for rows.
                ' Its columns are never read.
                TabellaSQL = MyComando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            ' Skips the existence test when the query failed, because TabellaSQL would then not
            ' hold a reader from this call.
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' Any row counts as found. Because id is unique in sysobjects, at most one row
                    ' can match.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' This resource text is the one message that tells the caller the
                        ' procedure is absent, as opposed to an exception message from the server.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, because a connection without multiple active result sets refuses
                    ' a second command while a reader is open.
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                Try
                    ' As a stored procedure call, parameters are matched by name, so every name
                    ' added below must exist in the procedure's declaration or ExecuteNonQuery
                    ' fails and NumeroErrore becomes 1001.
                    MyComando = New SqlClient.SqlCommand(NomeComando, DB)
                    ' With this command type the command text is just the procedure name and the
                    ' parameters are sent separately, so no SQL text is built for the call.
                    MyComando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Parametro1"
                    TipoParametroSQL = SqlDbType.Int
                    ' Add returns the new parameter into ParametroSQL, but the lines below reach
                    ' that same object again by name through the collection.
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' In the 300 signature every parameter is InputOutput, so these zeros and the
                    ' empty string are what the procedure receives as input.
                    MyComando.Parameters(NomeParametroSQL).Value = 0
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Parametro2"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyComando.Parameters(NomeParametroSQL).Value = 0
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Stringa"
                    TipoParametroSQL = SqlDbType.VarChar
                    ' A variable-length parameter that returns a value needs an explicit size.
                    ' Text longer than 255 characters comes back truncated.
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, 255)
                    MyComando.Parameters(NomeParametroSQL).Value = ""
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    ' @Tipo is the only value this method reads back. The other five parameters go
                    ' through the call and are ignored afterwards.
                    NomeParametroSQL = "@Tipo"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyComando.Parameters(NomeParametroSQL).Value = 0
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    ' @Numero1 is the output that LX002_NumeroOggetti300 reads from this same
                    ' signature, so the two methods differ only in which output they keep.
                    NomeParametroSQL = "@Numero1"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyComando.Parameters(NomeParametroSQL).Value = 0
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Numero2"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyComando.Parameters(NomeParametroSQL).Value = 0
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    Try
                        ' Output and InputOutput values are written back into the parameters only
                        ' when this call returns without error.
                        MyComando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks a failure while executing the procedure. Failures while
                        ' connecting or while checking that the procedure exists leave
                        ' NumeroErrore at 0 with ErroreFunzione set.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        NumeroErrore = 0
                        ' Read only after a clean execution, because before that @Tipo still holds
                        ' the 0 that was sent in.
                        Dim NumeroVersione As Integer = CInt(MyComando.Parameters("@Tipo").Value)
                        ' Codes 0 to 3 map to DEMO, SMALLBUSINESS, STANDARD and ENTERPRISE. Any
                        ' other code, for example 7, leaves the result at the default value of
                        ' ConfigurazioneLanleRix while ErroreFunzione stays False. Every error path
                        ' returns that same default, so check ErroreFunzione, not the result.
                        Select Case NumeroVersione
                            Case 0
                                LX002_ConfigurazioneApplicazioneReale300 = ConfigurazioneLanleRix.DEMO
                            Case 1
                                LX002_ConfigurazioneApplicazioneReale300 = ConfigurazioneLanleRix.SMALLBUSINESS
                            Case 2
                                LX002_ConfigurazioneApplicazioneReale300 = ConfigurazioneLanleRix.STANDARD
                            Case 3
                                LX002_ConfigurazioneApplicazioneReale300 = ConfigurazioneLanleRix.ENTERPRISE
                        End Select
                    End If
                End If
            End If
            ' Each method opens its own connection and closes it here, so no connection outlives
            ' the call.
            DB.Close()
        Else
            ' A connection failure ends here, with StringaErrore holding the exception message and
            ' NumeroErrore still 0.
            ErroreFunzione = True
        End If
    End Function

    Friend Function LX002_ConfigurazioneApplicazioneReale301(ByVal Server As String, ByVal DataBase As String) As ConfigurazioneLanleRix
        Dim ErroreConnessione As Boolean = False
        ' Same LX002 object code as the 300 variant, so both call one procedure name. Which method
        ' succeeds depends on the parameter list that procedure declares.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX002).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim DB As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            DB.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            Dim MyComando As New SqlClient.SqlCommand(StringaSQL, DB)
            Try
                TabellaSQL = MyComando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                Try
                    MyComando = New SqlClient.SqlCommand(NomeComando, DB)
                    MyComando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    NomeParametroSQL = "@I_P1"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Both inputs are sent as 0, so the procedure gets no information from this
                    ' caller beyond the call itself.
                    MyComando.Parameters(NomeParametroSQL).Value = 0
                    ' In the 301 signature only the first two parameters are inputs, so the
                    ' outputs below need no value before the call.
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

                    NomeParametroSQL = "@I_P2"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyComando.Parameters(NomeParametroSQL).Value = 0
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input

                    NomeParametroSQL = "@O_P3"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Direction Output is what lets ExecuteNonQuery write the server's value back
                    ' into this parameter. Left as Input, it would never receive a value.
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

                    NomeParametroSQL = "@O_P4"
                    TipoParametroSQL = SqlDbType.VarChar
                    ' An output string must have its size set before execution, and 255 caps the
                    ' returned text.
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, 255)
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

                    NomeParametroSQL = "@O_P5"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' @O_P5 is the output this method reads as the configuration code. @O_P3,
                    ' @O_P4, @O_P6 and @O_P7 are requested but never read.
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

                    NomeParametroSQL = "@O_P6"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

                    NomeParametroSQL = "@O_P7"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output
                    Try
                        MyComando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' Same 1001 code as the 300 variant, so callers can treat an execution
                        ' failure the same way in both versions.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        NumeroErrore = 0
                        ' Same mapping as the 300 variant: codes outside 0 to 3 return the default
                        ' value with ErroreFunzione still False.
                        Dim NumeroVersione As Integer = CInt(MyComando.Parameters("@O_P5").Value)
                        Select Case NumeroVersione
                            Case 0
                                LX002_ConfigurazioneApplicazioneReale301 = ConfigurazioneLanleRix.DEMO
                            Case 1
                                LX002_ConfigurazioneApplicazioneReale301 = ConfigurazioneLanleRix.SMALLBUSINESS
                            Case 2
                                LX002_ConfigurazioneApplicazioneReale301 = ConfigurazioneLanleRix.STANDARD
                            Case 3
                                LX002_ConfigurazioneApplicazioneReale301 = ConfigurazioneLanleRix.ENTERPRISE
                        End Select
                    End If
                End If
            End If
            ' Runs on every path that opened the connection, including the missing-procedure and
            ' failed-execution paths.
            DB.Close()
        Else
            ' Reached only when Open failed, so NumeroErrore stays 0.
            ErroreFunzione = True
        End If
    End Function

    ''' <summary>
    ''' Asks the LX008 procedure to make a demo database emulate VersioneDemo. The outcome is
    ''' reported only through ErroreFunzione, NumeroErrore and StringaErrore.
    ''' </summary>
    Friend Sub LX008_ImpostaEmulazioneDemo300(ByVal Server As String, ByVal DataBase As String, ByVal VersioneDemo As ConfigurazioneLanleRix)
        Dim ErroreConnessione As Boolean = False
        ' LX008 is a different object code from the LX002 functions above, so this procedure is
        ' looked up and checked on its own.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX008).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim DB As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            DB.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            Dim MyComando As New SqlClient.SqlCommand(StringaSQL, DB)
            Try
                TabellaSQL = MyComando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                Try
                    MyComando = New SqlClient.SqlCommand(NomeComando, DB)
                    MyComando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' @Ritorno carries the status code that becomes NumeroErrore after the call.
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' ParametroSQL is used directly here instead of through the collection by
                    ' name. Both refer to the parameter just added.
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@Numero"
                    ' VersioneDemo is sent as its underlying number in a tinyint, so only values
                    ' from 0 to 255 can be passed.
                    TipoParametroSQL = SqlDbType.TinyInt
                    ' No Direction is set, so @Numero keeps the default Input and only sends its
                    ' value.
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyComando.Parameters(NomeParametroSQL).Value = VersioneDemo
                    Try
                        MyComando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' @Ritorno is the procedure's status: positive means success, zero or
                        ' negative means failure. For example, 1 gives success with the
                        ' version-changed message, while 0 sets ErroreFunzione and gives the
                        ' unspecified-error text ending with the procedure name and [0].
                        NumeroErrore = CInt(MyComando.Parameters("@Ritorno").Value)
                        ' Success or failure comes from the sign alone, so the Select Case below
                        ' changes only the message, never ErroreFunzione.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' The message depends on the exact code, not its sign. For example, -2
                        ' fails with the text saying the database is not a demo version, while -1
                        ' fails with the text about errors during execution.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Versione_modificata_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -2
                                StringaErrore = My.Resources.Impossibile_modificare_il_valore_Il_database_non_è_una_versione_dimostrativa
                            ' Positive codes other than 1 still count as success but get this
                            ' generic text.
                            Case Else
                                ' For example, @Ritorno -5 sets ErroreFunzione and gives the
                                ' unspecified-error text followed by the procedure name and [-5].
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Closed on every path that got past Open, whatever the status code was.
            DB.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

    Friend Sub LX008_ImpostaEmulazioneDemo303(ByVal Server As String, ByVal DataBase As String, ByVal VersioneDemo As ConfigurazioneLanleRix)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX008).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim DB As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        ' Declared after the connection object here, unlike the LX002 methods. The order makes no
        ' difference, since nothing uses it before Open.
        Dim ErroreConnessione As Boolean = False
        Try
            DB.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            Dim MyComando As New SqlClient.SqlCommand(StringaSQL, DB)
            Try
                TabellaSQL = MyComando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                Try
                    MyComando = New SqlClient.SqlCommand(NomeComando, DB)
                    MyComando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' @StringaErrore lets the procedure send back its own message. This method
                    ' keeps that text only for codes -1 and -2.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ' NVarChar rather than VarChar, so the returned text keeps any Unicode
                    ' characters.
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' 4000 is the largest nvarchar length short of MAX. Without a size, this
                    ' output parameter would fail at execution.
                    ParametroSQL.Size = 4000
                    ' After execution this parameter holds whatever the procedure returned,
                    ' including DBNull, so the empty starting value is never what gets read.
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@Numero"
                    ' Same tinyint input as the 300 variant: VersioneDemo is sent as its number
                    ' and Direction stays Input.
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyComando.Parameters(NomeParametroSQL).Value = VersioneDemo
                    Try
                        MyComando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' This status decides both ErroreFunzione and which message is kept below.
                        NumeroErrore = CInt(MyComando.Parameters("@Ritorno").Value)
                        Try
                            ' CStr throws on a DBNull value, so a procedure that leaves
                            ' @StringaErrore NULL ends with an empty message instead of an
                            ' exception.
                            StringaErrore = CStr(MyComando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' As in the 300 variant, a positive status means success and zero or a
                        ' negative status means failure.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' The procedure's own text is kept only for -1 and -2. Every other code,
                        ' success included, is replaced by the shared description for that
                        ' CodiciErrore30 value. For example, @Ritorno 1 shows the text mapped to
                        ' code 1, not what the procedure returned.
                        If Not NumeroErrore = -1 And Not NumeroErrore = -2 Then
                            ' The integer is cast to CodiciErrore30 and passed with the procedure
                            ' name. The cast works for any number, whether or not the enumeration
                            ' names it.
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If
                    End If
                End If
            End If
            DB.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

    Friend Function LX002_NumeroOggetti300(ByVal Server As String, ByVal DataBase As String) As Integer
        ' Same LX002 name as the configuration functions, so on a given database this method finds
        ' or misses the procedure exactly as they do.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.LX002).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim DB As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreConnessione As Boolean = False
        Try
            DB.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            Dim MyComando As New SqlClient.SqlCommand(StringaSQL, DB)
            Try
                TabellaSQL = MyComando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            ' Goes on only when the procedure was found. A missing procedure returns 0 with the
            ' not-available message.
            If Not ErroreFunzione Then
                Try
                    MyComando = New SqlClient.SqlCommand(NomeComando, DB)
                    MyComando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    ' This list must match the one in LX002_ConfigurazioneApplicazioneReale300. A
                    ' change to the procedure's signature has to be made in both places.
                    NomeParametroSQL = "@Parametro1"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyComando.Parameters(NomeParametroSQL).Value = 0
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Parametro2"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyComando.Parameters(NomeParametroSQL).Value = 0
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Stringa"
                    TipoParametroSQL = SqlDbType.VarChar
                    ' Same 255-character limit on @Stringa as in the 300 configuration call.
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, 255)
                    MyComando.Parameters(NomeParametroSQL).Value = ""
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Tipo"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyComando.Parameters(NomeParametroSQL).Value = 0
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Numero1"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyComando.Parameters(NomeParametroSQL).Value = 0
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Numero2"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = MyComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    MyComando.Parameters(NomeParametroSQL).Value = 0
                    MyComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    Try
                        MyComando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' An execution failure gives 1001 here too, the same as in the
                        ' configuration methods.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' Set back to 0 on success, as in the LX002 configuration methods.
                        NumeroErrore = 0
                        ' Only @Numero1 is returned, and @Tipo and the other outputs of the same
                        ' call are discarded. For example, if the procedure sets @Numero1 to 42,
                        ' the function returns 42 with ErroreFunzione False.
                        LX002_NumeroOggetti300 = CInt(MyComando.Parameters("@Numero1").Value)
                    End If
                End If
            End If
            ' Closed here whether or not the call succeeded, as in the other methods of this
            ' region.
            DB.Close()
        Else
            ' Connection failure: ErroreFunzione is set, NumeroErrore stays 0 and the function
            ' returns 0.
            ErroreFunzione = True
        End If
    End Function

#End Region

End Class

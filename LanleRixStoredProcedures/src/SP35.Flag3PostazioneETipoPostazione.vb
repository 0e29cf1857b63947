' Each method runs one SQL Server stored procedure that creates, modifies or deletes a record
' identified by an organisation GUID and a record GUID. Results are reported through the class's
' shared instance fields, not through a return value. Every method follows the same path: resolve
' the procedure name from Schema_internal, open a connection, check that the procedure exists in
' sysobjects, bind two output parameters and the inputs, execute, then turn the returned code into
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal. Each call overwrites
' NomeComando_internal, the error fields, StringaSQL_internal and TabellaSQL_internal, so a caller
' must read them after a call and before the next call on the same instance. Database failures
' caught in these methods do not propagate; they are recorded in those fields.
Imports System.Data.SqlClient
Imports LanleRix.Utility

Partial Public Class SP35

#Region " Dichiarazione Variabili "

#End Region

#Region " Codice della Classe "
    Friend Sub SPFlag2PostazioneElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag2Postazione As Guid)
        ' The name looked up here serves three purposes: the existence check, the command text of
        ' the procedure call, and the key for the final error description.
        NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag2PostazioneElimina).NomeOggetto

        ' Both fields are reset because later steps set them mainly on failure, and values left
        ' over from a previous call would otherwise appear as this call's result.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'provo ad aprire una connessione:
        Dim cn As New SqlConnection(Me.StringaConnessione(NomeServer, NomeDataBase))
        Dim cmd As SqlCommand
        '------------------------------------------------------------------
        Dim OpenEx As Boolean = False
        ' A failed Open is recorded in OpenEx, not in ErroreFunzione_internal, and the whole body
        ' is skipped. The Else branch at the end then marks the failure, with the exception text
        ' already stored here.
        Try
            cn.Open()
        Catch ex As Exception
            OpenEx = True
            StringaErrore_internal = ex.Message
        End Try
        If OpenEx = False Then

            'controllo esistenza della stored procedure
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            cmd = New SqlCommand(StringaSQL_internal, cn)
            ' object_id parses the bracketed '[dbo].[name]' form, so the procedure must live in
            ' the dbo schema to be found. The name travels as a parameter value, not as SQL text.
            cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                ' The reader is kept in the shared field and must be closed before the procedure
                ' runs on the same connection, because by default a SqlConnection allows only one
                ' open reader.
                Me.TabellaSQL_internal = cmd.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                With Me.TabellaSQL_internal
                    ' One or more rows means the procedure exists. No rows produces the resource
                    ' message, so the caller learns the procedure is absent instead of getting a
                    ' raw SQL error at execution.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader frees the connection for the procedure call below. It
                    ' sits inside the success branch, so it runs only when ExecuteReader returned.
                    .Close()
                End With

            End If

            'passo alla creazione dei parametri
            If ErroreFunzione_internal = False Then

                Try
                    ' The cmd variable is reused. The sysobjects command and its @NomeOggetto
                    ' parameter are replaced, so the procedure call carries only the parameters
                    ' added below.
                    cmd = New SqlCommand(NomeComando_internal, cn)
                    cmd.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then

                    'parametro @Ritorno 
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'parametro @StringaErrore 
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size. With 4000
                    ' characters, any longer message from the procedure arrives truncated.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'parametro @SwTestaDirittiEsecuzione 
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Assigning through the collection by name reaches the same SqlParameter that
                    ' Add just returned and stored in ParametroSQL_internal.
                    cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    'parametro @SIDOrganizzazione 
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    'parametro @SIDFlag2Postazione 
                    NomeParametroSQL_internal = "@SIDFlag2Postazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd.Parameters(NomeParametroSQL_internal).Value = SIDFlag2Postazione


                    'eseguo il comando
                    Try
                        ' Any exception is folded into code 1001 plus the exception message,
                        ' whether the procedure raised an error or the connection dropped. The
                        ' output parameters are then not read.
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then

                        'Leggo eventuale Errore
                        Try
                            ' If @Ritorno cannot be converted to Integer, for example because it
                            ' came back as DBNull, the code becomes -1.
                            NumeroErrore_internal = CType(cmd.Parameters("@Ritorno").Value, Integer)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' This assignment replaces whatever the previous Try put into
                            ' StringaErrore_internal. If the cast fails, for example on DBNull,
                            ' the message becomes an empty string.
                            StringaErrore_internal = CType(cmd.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Only a positive code counts as success. For example, @Ritorno = 3 gives
                        ' ErroreFunzione_internal False, while 0 or -5 gives True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' For -1 and -2, the text read from @StringaErrore is kept. Every other
                        ' code, successful ones included, is replaced by the description for this
                        ' procedure and code. For example, code 3 yields
                        ' StringaDescrizioneErrore35(name, 3), while code -2 keeps the procedure's
                        ' own text.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If

                    End If

                End If

            End If

            'chiudo la connessione
            cn.Close()

        Else
            ' Reached only when Open failed. NumeroErrore_internal stays 0 and
            ' StringaErrore_internal holds the Open exception message.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Creates or modifies one Flag3Postazione record. This method supplies only the record GUID,
    ''' description and disabled flag within the organisation scope; whether a row is inserted or
    ''' updated is left to the procedure. The outcome fields follow the same rules as the other
    ''' methods here.
    ''' </summary>
    Friend Sub SPFlag3PostazioneCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag3Postazione As Guid, ByVal DescrizioneFlag3Postazione As String, ByVal SwDisabled As Boolean)
        ' Only the schema code differs from the delete methods. Everything from here to the
        ' parameter list repeats the same sequence, so a change to that shared flow must be made
        ' in all four methods.
        NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag3PostazioneCreaOModifica).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'provo ad aprire una connessione:
        Dim cn As New SqlConnection(Me.StringaConnessione(NomeServer, NomeDataBase))
        Dim cmd As SqlCommand
        '------------------------------------------------------------------
        Dim OpenEx As Boolean = False
        ' If Open throws, nothing else runs, and the Else branch at the end turns the stored
        ' message into a failed result.
        Try
            cn.Open()
        Catch ex As Exception
            OpenEx = True
            StringaErrore_internal = ex.Message
        End Try
        If OpenEx = False Then

            'controllo esistenza della stored procedure
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            cmd = New SqlCommand(StringaSQL_internal, cn)
            ' The value sent is the dbo-qualified, bracketed name, not the bare name held in
            ' NomeComando_internal.
            cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                Me.TabellaSQL_internal = cmd.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            ' When the existence query fails or finds nothing, NumeroErrore_internal stays 0 with
            ' ErroreFunzione_internal True. A caller can tell this case apart from an execution
            ' failure, which sets 1001.
            If ErroreFunzione_internal = False Then

                With Me.TabellaSQL_internal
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

            'passo alla creazione dei parametri
            If ErroreFunzione_internal = False Then

                Try
                    ' Building a SqlCommand does not contact the server. This Try therefore
                    ' catches only construction problems; a bad procedure name would surface at
                    ' ExecuteNonQuery as code 1001.
                    cmd = New SqlCommand(NomeComando_internal, cn)
                    cmd.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then

                    'parametro @Ritorno 
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The initial 0 here, and the empty string given to @StringaErrore, are
                    ' replaced after execution by whatever the procedure writes.
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'parametro @StringaErrore 
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'parametro @SwTestaDirittiEsecuzione 
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    'parametro @SIDOrganizzazione 
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    'parametro @SIDFlag3Postazione 
                    NomeParametroSQL_internal = "@SIDFlag3Postazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd.Parameters(NomeParametroSQL_internal).Value = SIDFlag3Postazione

                    'parametro @DescrizioneFlag3Postazione 
                    NomeParametroSQL_internal = "@DescrizioneFlag3Postazione"
                    ' The description is bound as VarChar, not NVarChar, so characters outside the
                    ' database code page may not survive. No Size is set, so it is inferred from
                    ' the string's length.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd.Parameters(NomeParametroSQL_internal).Value = DescrizioneFlag3Postazione

                    'parametro @SwDisabled 
                    NomeParametroSQL_internal = "@SwDisabled"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Parameter order does not matter because binding is by name. Each name must
                    ' still exist in the procedure's signature, otherwise execution fails and is
                    ' reported as 1001.
                    cmd.Parameters(NomeParametroSQL_internal).Value = SwDisabled

                    'eseguo il comando
                    Try
                        ' Exceptions raised by the procedure land here. For example, a failed
                        ' insert gives NumeroErrore_internal 1001, ErroreFunzione_internal True
                        ' and the SQL message, with no lookup through StringaDescrizioneErrore35.
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then

                        'Leggo eventuale Errore
                        Try
                            ' The two output reads are separate Try blocks, so a bad @Ritorno does
                            ' not stop @StringaErrore from being read.
                            NumeroErrore_internal = CType(cmd.Parameters("@Ritorno").Value, Integer)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CType(cmd.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' A traced case: @Ritorno = 1 with an empty @StringaErrore gives
                        ' ErroreFunzione_internal False, and StringaErrore_internal then becomes
                        ' the description mapped for code 1 on the next step.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' This method never sets -2 itself; that code can only come from @Ritorno.
                        ' The And operator evaluates both comparisons, which changes nothing here
                        ' because neither has side effects.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If

                    End If

                End If

            End If

            'chiudo la connessione
            cn.Close()

        Else
            ' The Open-failure result mirrors the other methods: failed, code 0, message from the
            ' Open exception.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Deletes one Flag3Postazione record within the organisation. It has the same structure as the
    ''' Flag2Postazione delete and differs only in the schema code and the name of the record GUID
    ''' parameter.
    ''' </summary>
    Friend Sub SPFlag3PostazioneElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag3Postazione As Guid)
        ' The schema lookup must return an entry for this code before anything else runs. Unlike
        ' the later steps, it sits outside any Try.
        NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag3PostazioneElimina).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'provo ad aprire una connessione:
        Dim cn As New SqlConnection(Me.StringaConnessione(NomeServer, NomeDataBase))
        Dim cmd As SqlCommand
        '------------------------------------------------------------------
        Dim OpenEx As Boolean = False
        ' No other work is attempted without a working connection.
        Try
            cn.Open()
        Catch ex As Exception
            OpenEx = True
            StringaErrore_internal = ex.Message
        End Try
        If OpenEx = False Then

            'controllo esistenza della stored procedure
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            cmd = New SqlCommand(StringaSQL_internal, cn)
            ' The existence check runs on every call, adding one round trip before each execution.
            cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                Me.TabellaSQL_internal = cmd.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                With Me.TabellaSQL_internal
                    ' HasRows is read before Close, so the result is captured before the reader is
                    ' released.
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

            'passo alla creazione dei parametri
            If ErroreFunzione_internal = False Then

                Try
                    ' From here on, the command targets the procedure directly rather than a SQL
                    ' text.
                    cmd = New SqlCommand(NomeComando_internal, cn)
                    cmd.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then

                    'parametro @Ritorno 
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' @Ritorno is declared Output, not ReturnValue, so the procedure must expose
                    ' it as an OUTPUT parameter, not through RETURN.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'parametro @StringaErrore 
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'parametro @SwTestaDirittiEsecuzione 
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    'parametro @SIDOrganizzazione 
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    'parametro @SIDFlag3Postazione 
                    NomeParametroSQL_internal = "@SIDFlag3Postazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The record GUID and the organisation GUID are both sent as UniqueIdentifier.
                    ' A Guid.Empty value is passed through as is.
                    cmd.Parameters(NomeParametroSQL_internal).Value = SIDFlag3Postazione

                    'eseguo il comando
                    Try
                        ' The connection stays open until the Close after this block. Since every
                        ' exception in between is caught, execution always reaches that Close.
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then

                        'Leggo eventuale Errore
                        Try
                            ' A successful conversion replaces the 0 set at the start.
                            NumeroErrore_internal = CType(cmd.Parameters("@Ritorno").Value, Integer)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CType(cmd.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            ' An empty message here may still be replaced below, because any code
                            ' other than -1 and -2 is mapped to a description.
                            StringaErrore_internal = ""
                        End Try

                        ' For a delete, a positive @Ritorno is success; zero and negative values
                        ' are all treated as failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' The description lookup uses NomeComando_internal, so the same numeric
                        ' code can map to different text for different procedures.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If

                    End If

                End If

            End If

            'chiudo la connessione
            cn.Close()

        Else
            ' Marks the failure without touching NumeroErrore_internal, which was reset to 0 at
            ' the start.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Creates or modifies one TipoPostazione record, including an icon supplied as raw bytes and a
    ''' description. Results follow the same positive-code rule as the other methods.
    ''' </summary>
    Friend Sub SPTipoPostazioneCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoPostazione As Guid, ByVal Icona As Byte(), ByVal DescrizioneTipoPostazione As String)
        ' The procedure name comes from the schema entry for this create-or-modify code.
        NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoPostazioneCreaOModifica).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'provo ad aprire una connessione:
        Dim cn As New SqlConnection(Me.StringaConnessione(NomeServer, NomeDataBase))
        Dim cmd As SqlCommand
        '------------------------------------------------------------------
        Dim OpenEx As Boolean = False
        Try
            ' The connection string is built by StringaConnessione from server and database names.
            cn.Open()
        Catch ex As Exception
            OpenEx = True
            StringaErrore_internal = ex.Message
        End Try
        If OpenEx = False Then

            'controllo esistenza della stored procedure
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            cmd = New SqlCommand(StringaSQL_internal, cn)
            cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                ' If this throws, ErroreFunzione_internal is True and the parameter block is
                ' skipped; the connection is still closed below.
                Me.TabellaSQL_internal = cmd.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                With Me.TabellaSQL_internal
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

            'passo alla creazione dei parametri
            If ErroreFunzione_internal = False Then

                Try
                    ' Nothing bound to the earlier command carries over, because a new SqlCommand
                    ' is created here.
                    cmd = New SqlCommand(NomeComando_internal, cn)
                    cmd.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then

                    'parametro @Ritorno 
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'parametro @StringaErrore 
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The 4000-character limit on the returned message is the same in every method
                    ' of this class.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'parametro @SwTestaDirittiEsecuzione 
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    'parametro @SIDOrganizzazione 
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    'parametro @SIDTipoPostazione 
                    NomeParametroSQL_internal = "@SIDTipoPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoPostazione

                    'parametro @DescrizioneTipoPostazione 
                    NomeParametroSQL_internal = "@DescrizioneTipoPostazione"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The description is passed as VarChar, the same as the Flag3Postazione
                    ' description.
                    cmd.Parameters(NomeParametroSQL_internal).Value = DescrizioneTipoPostazione

                    'parametro @TipoIcona 
                    NomeParametroSQL_internal = "@TipoIcona"
                    ' The icon bytes are bound to @TipoIcona, whose name differs from the method
                    ' argument, using the legacy Image binary type. No size is applied here, so
                    ' the whole array is sent.
                    TipoParametroSQL_internal = SqlDbType.Image
                    ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    cmd.Parameters(NomeParametroSQL_internal).Value = Icona

                    'eseguo il comando
                    Try
                        ' A large icon makes the request larger, but the outcome handling is
                        ' unchanged: any exception becomes 1001.
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then

                        'Leggo eventuale Errore
                        Try
                            ' @Ritorno is read only after a successful execution, because before
                            ' that the output values are not available.
                            NumeroErrore_internal = CType(cmd.Parameters("@Ritorno").Value, Integer)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CType(cmd.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Example: @Ritorno = 2 after saving the icon gives success, and
                        ' StringaErrore_internal becomes the mapped description for code 2.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' A -1 from a failed conversion of @Ritorno skips the mapping, leaving the
                        ' message read from @StringaErrore, or an empty string.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If

                    End If

                End If

            End If

            'chiudo la connessione
            cn.Close()

        Else
            ' Reached only when the connection could not be opened. The caller sees True with the
            ' Open exception's message.
            ErroreFunzione_internal = True
        End If
    End Sub

#End Region

End Class

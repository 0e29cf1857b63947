' Each of the three Friend methods sends one document for a call to a stored procedure: its id,
' name, link flag and bytes, along with work-info text and a public flag, and the call is
' identified by organization, call type, year and number. The three methods differ only in the
' CodiceOggetto35 member that names the procedure. Each method opens its own connection and then
' checks sysobjects to confirm the procedure exists. It then builds the parameters, executes the
' procedure and turns the two output values into a status. The methods return nothing, so the
' results live only in the class-level _internal fields and must be read after each call and
' before the next call on the same object.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.FunzioniComuni35

Partial Public Class SP35

    '** INIZIO ***************************************************************************************
    '** 
    '** Parte dichiarativa del modulo.
    '** 
    '****************************************************************************************************

    '****************************************************************************************************
    '** FINE
    '****************************************************************************************************

    Friend Sub SPAttachADocumentToATicketOnAnHardwareObjectIAssist350(ByVal NomeServer As String _
                                                                            , ByVal NomeDataBase As String _
                                                                            , ByVal SwTestaDirittiEsecuzione As Boolean _
                                                                            , ByVal SIDOrganizzazione As System.Guid _
                                                                            , ByVal SIDTipoChiamata As System.Guid _
                                                                            , ByVal AnnoRiferimento As Short _
                                                                            , ByVal NumeroChiamata As Integer _
                                                                            , ByVal SIDDocumento As System.Guid _
                                                                            , ByVal NomeDocumento As String _
                                                                            , ByVal IsLink As Boolean _
                                                                            , ByVal ImageDocumento() As Byte _
                                                                            , ByVal TestoWorkinfo As String _
                                                                            , ByVal SwPublic As Boolean)

        ' The procedure name comes from Schema_internal by its CodiceOggetto35 member rather than
        ' from a literal, and this same string drives both the existence check and the CommandText
        ' below, so the two always refer to the same object.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAttachADocumentToATicketOnAnHardwareObjectIAssist).NomeOggetto
        ' These status fields are shared by every call on this object, so they are reset first;
        ' otherwise a previous call's flag or number would leak into this one.
        ' StringaErrore_internal is not reset here, but every path below overwrites it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Each call builds its own connection from server and database name and closes it itself
        ' at the end of the method; nothing is kept open between calls.
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean = False

        Try
            ' A failed Open is reported only through the fields: the exception text is kept, and
            ' NumeroErrore_internal stays 0.
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreConnessione Then
            ErroreFunzione_internal = True
            ' Leaving here skips every later step, so the caller sees ErroreFunzione_internal
            ' True, NumeroErrore_internal 0 and the connection exception message.
            Exit Sub
        End If

        ' object_id returns NULL for a name that does not exist, so this query yields no rows
        ' exactly when the procedure is missing from the target database.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL_internal, Connessione)
        ' Wrapping the name as [dbo].[name] makes object_id look in the dbo schema. Passing it as
        ' a parameter keeps the name out of the SQL text itself.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            ' The reader is held in the class-level TabellaSQL_internal and must be closed before
            ' the procedure runs on this connection, because SqlClient allows one open reader per
            ' connection unless MARS is enabled.
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' Any row counts as proof of existence; the columns returned by Select * are never
                ' read.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' With no row the call stops here with the resource message, and
                    ' NumeroErrore_internal is still 0, so this case is told apart from a
                    ' procedure failure only by its text.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing the reader here is what frees the connection for ExecuteNonQuery below.
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then
            Try
                ' CommandType.StoredProcedure makes SqlClient send NomeComando_internal as a
                ' procedure name, so every parameter below is bound by its name, not by its
                ' position.
                Comando = New SqlCommand(NomeComando_internal, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                ' @Ritorno and @StringaErrore are the two values the procedure hands back, and
                ' their names must match the procedure's own parameter names exactly.
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The 0 is only an initial value; with Output direction the value the procedure
                ' assigns replaces it after execution.
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' SqlClient rejects a variable-length output parameter that has no Size, so this
                ' line is required. 4000 is the largest NVarChar length below max.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' The input parameters get no explicit size, so SqlClient sizes each one from the
                ' value assigned; because binding is by name, reordering these blocks does not
                ' change the call.
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Value is set through the collection indexer by name, which reaches the same
                ' parameter object just returned by Add.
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
                ' SmallInt matches the Short type of AnnoRiferimento, so every value the argument
                ' can hold fits the parameter.
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                NomeParametroSQL_internal = "@NomeDocumento"
                ' NomeDocumento is sent as VarChar, while @TestoWorkinfo below is NVarChar, so
                ' only the work-info text travels as Unicode.
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                NomeParametroSQL_internal = "@IsLink"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = IsLink

                NomeParametroSQL_internal = "@ImageDocumento"
                ' The whole byte array is sent in this one Image parameter in a single round trip.
                TipoParametroSQL_internal = SqlDbType.Image
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = ImageDocumento

                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                Try
                    ' Any exception here, including an error raised inside the procedure, is
                    ' recorded with the fixed number 1001 and its message, and then the output
                    ' values are not read at all.
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' CInt throws on DBNull or on a non-numeric value, and that case is
                        ' recorded as -1.
                        NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        ' The next Try always replaces this text, with either the procedure's
                        ' @StringaErrore or an empty string, so with code -1 the caller sees one
                        ' of those two.
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        ' CStr of a DBNull output throws, and the catch then leaves the message
                        ' empty.
                        StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Only a positive code is success. A code of 0, which is also the value sent
                    ' in, or any negative code is reported as failure.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' For every code except -1 and -2, the procedure's own text is replaced by the
                    ' description that StringaDescrizioneErrore35 gives for that code. For
                    ' example, @Ritorno 3 means success with the description for 3. @Ritorno -2
                    ' means failure but keeps @StringaErrore as the procedure wrote it.
                    If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                        ' CType to an Enum does not check that the number is a defined member, so
                        ' any integer reaches StringaDescrizioneErrore35 unchanged.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If

        ' This line is reached on every path after a successful Open, whether the procedure call
        ' succeeded or failed.
        Connessione.Close()

    End Sub

    ''' <summary>
    ''' This method runs the same sequence as the one above with the same thirteen arguments, but
    ''' the procedure it checks and calls is the one registered under
    ''' CodiceOggetto35.SPAttachADocumentToATicketOnAnHardwareObjectIOwn.
    ''' </summary>
    Friend Sub SPAttachADocumentToATicketOnAnHardwareObjectIOwn350(ByVal NomeServer As String _
                                                                            , ByVal NomeDataBase As String _
                                                                            , ByVal SwTestaDirittiEsecuzione As Boolean _
                                                                            , ByVal SIDOrganizzazione As System.Guid _
                                                                            , ByVal SIDTipoChiamata As System.Guid _
                                                                            , ByVal AnnoRiferimento As Short _
                                                                            , ByVal NumeroChiamata As Integer _
                                                                            , ByVal SIDDocumento As System.Guid _
                                                                            , ByVal NomeDocumento As String _
                                                                            , ByVal IsLink As Boolean _
                                                                            , ByVal ImageDocumento() As Byte _
                                                                            , ByVal TestoWorkinfo As String _
                                                                            , ByVal SwPublic As Boolean)

        ' Only this lookup key differs from the first method; if the schema maps it to a missing
        ' procedure, the sysobjects check below stops the call.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAttachADocumentToATicketOnAnHardwareObjectIOwn).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' A connection string that SqlConnection cannot parse throws from this constructor, before
        ' any Try.
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean = False

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreConnessione Then
            ErroreFunzione_internal = True
            ' On this path NumeroErrore_internal keeps the 0 set above, which the success rule
            ' below would also read as a failure.
            Exit Sub
        End If

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL_internal, Connessione)
        ' The Size of 4000 on @NomeOggetto fixes the parameter length, so a long procedure name is
        ' passed in full rather than resized per value.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' HasRows is read without calling Read, which is enough to know whether sysobjects
                ' matched.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' This message comes from My.Resources, so its wording follows the resource
                    ' culture rather than the server.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then
            Try
                Comando = New SqlCommand(NomeComando_internal, Connessione)
                ' The earlier Comando, used for the sysobjects query, is simply replaced; its
                ' parameter @NomeOggetto does not carry over to this command.
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Setting Value before Direction has no effect on the result; the procedure's
                ' assignment is what is read back after ExecuteNonQuery.
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ' The empty string is only the value sent in; after execution this parameter holds
                ' what the procedure wrote.
                ParametroSQL_internal.Direction = ParameterDirection.Output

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
                ' The year travels as SmallInt, so it arrives in the procedure as a 16-bit value.
                Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                NomeParametroSQL_internal = "@NomeDocumento"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A Nothing NomeDocumento is handed to SqlClient as is, with no conversion to
                ' DBNull in this code.
                Comando.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                NomeParametroSQL_internal = "@IsLink"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = IsLink

                NomeParametroSQL_internal = "@ImageDocumento"
                TipoParametroSQL_internal = SqlDbType.Image
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The same byte array reference is assigned to the parameter; nothing here checks
                ' its length.
                Comando.Parameters(NomeParametroSQL_internal).Value = ImageDocumento

                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                Try
                    ' After a thrown exception, NumeroErrore_internal is 1001, and the -1/-2 check
                    ' never runs on this path, so the message stays as the exception text.
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' A returned value that is not numeric, or DBNull, ends here as -1 with
                        ' failure reported.
                        NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        ' This read runs even after the CInt conversion above has failed, so the
                        ' output text is still captured.
                        StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' For example, @Ritorno 1 gives ErroreFunzione_internal False, while @Ritorno
                    ' -5 gives True and a description looked up for -5.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' VB And evaluates both comparisons; both are plain integer tests, so the
                    ' result matches a short-circuit test.
                    If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If

        ' The connection is closed here on both the success and failure paths that follow an
        ' opened connection.
        Connessione.Close()

    End Sub

    ''' <summary>
    ''' This third method repeats the same steps for the procedure registered under
    ''' CodiceOggetto35.SPAttachADocumentToATicketOnAnHardwareObjectInAWorkstationIAssist, taking
    ''' the same arguments and reporting through the same fields.
    ''' </summary>
    Friend Sub SPAttachADocumentToATicketOnAnHardwareObjectInAWorkstationIAssist350(ByVal NomeServer As String _
                                                                            , ByVal NomeDataBase As String _
                                                                            , ByVal SwTestaDirittiEsecuzione As Boolean _
                                                                            , ByVal SIDOrganizzazione As System.Guid _
                                                                            , ByVal SIDTipoChiamata As System.Guid _
                                                                            , ByVal AnnoRiferimento As Short _
                                                                            , ByVal NumeroChiamata As Integer _
                                                                            , ByVal SIDDocumento As System.Guid _
                                                                            , ByVal NomeDocumento As String _
                                                                            , ByVal IsLink As Boolean _
                                                                            , ByVal ImageDocumento() As Byte _
                                                                            , ByVal TestoWorkinfo As String _
                                                                            , ByVal SwPublic As Boolean)

        ' Because all three methods write NomeComando_internal, after a call that field names the
        ' procedure this method last targeted.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAttachADocumentToATicketOnAnHardwareObjectInAWorkstationIAssist).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' StringaConnessione receives NomeServer and NomeDataBase unchanged; this method adds no
        ' connection options of its own.
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean = False

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreConnessione Then
            ErroreFunzione_internal = True
            ' Only this early exit bypasses the Close at the end of the method.
            Exit Sub
        End If

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL_internal, Connessione)
        ' The dbo schema is fixed here, so a procedure with this name in another schema does not
        ' pass the check.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' A match in sysobjects only shows that the name exists; it does not compare the
                ' procedure's parameter list with the one built below.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' A database without this procedure makes this method fail cleanly with a
                    ' message, rather than raising an exception from ExecuteNonQuery.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then
            Try
                Comando = New SqlCommand(NomeComando_internal, Connessione)
                ' StoredProcedure type also lets the server return the procedure's RETURN value,
                ' but this code reads only the two output parameters.
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' @Ritorno carries the status code that the rules below check; any value the
                ' procedure sends back through a RETURN statement is not read.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ' Outputs are declared before inputs, and because binding is by name that order
                ' carries no meaning for the call.
                ParametroSQL_internal.Direction = ParameterDirection.Output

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
                ' NumeroChiamata, together with AnnoRiferimento, organization and call type,
                ' identifies the call the document belongs to.
                Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                NomeParametroSQL_internal = "@NomeDocumento"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                NomeParametroSQL_internal = "@IsLink"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' IsLink and SwPublic are plain Bit flags, so a Boolean True arrives as 1 and
                ' False as 0.
                Comando.Parameters(NomeParametroSQL_internal).Value = IsLink

                NomeParametroSQL_internal = "@ImageDocumento"
                TipoParametroSQL_internal = SqlDbType.Image
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = ImageDocumento

                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' TestoWorkinfo has no explicit size, so SqlClient infers the length from the
                ' string assigned.
                Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                Try
                    ' Nothing is read back from a failed execution, so the output parameters keep
                    ' their initial values.
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    Try
                        ' The converted code becomes the public result number; -1 here means
                        ' either that the conversion failed or that the procedure itself returned
                        ' -1.
                        NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        ' After this line StringaErrore_internal holds the procedure's text, which
                        ' the next steps keep only for codes -1 and -2.
                        StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' A success with a positive code still ends with a description text, produced
                    ' by the lookup below.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                        ' For example, @Ritorno 0 gives failure together with the description that
                        ' StringaDescrizioneErrore35 returns for code 0.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If

        ' Closing the connection does not reset any of the _internal fields, so the caller reads
        ' this call's outcome from them afterwards.
        Connessione.Close()

    End Sub

End Class

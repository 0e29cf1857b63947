' Wraps three SQL Server stored procedures in methods that follow one identical pattern and share
' one set of class-level fields. Each call looks up the procedure name from a schema entry and
' opens a new connection. It then checks through sysobjects that a dbo object with that name
' exists, and runs it with typed input parameters plus two output parameters for a return code and
' a message. The Subs return nothing; the outcome stays in ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, so a caller must read those fields right after
' the call, before another method that writes them runs. Only a positive return code counts as
' success, and every code except -1 and -2 is turned into text through StringaDescrizioneErrore35.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Math
Imports Microsoft.VisualBasic

Partial Public Class SP35


    ''' <summary>
    ''' Runs the procedure registered under SPCancelATicketOnAnHardwareObjectInAWorkstationIAssist,
    ''' sending the organization and call-type identifiers, the reference year, the call number, a
    ''' work-info text and a public flag exactly as received; no argument is checked before it
    ''' reaches the database.
    ''' </summary>
    Friend Sub SPCancelATicketOnAnHardwareObjectInAWorkstationIAssist350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
    ByVal SIDOrganizzazione As Guid, _
    ByVal SIDTipoChiamata As Guid, _
    ByVal AnnoRiferimento As Int16, _
    ByVal NumeroChiamata As Int32, _
    ByVal TestoWorkinfo As String, _
    ByVal SwPublic As Boolean _
    )


        ' The name is resolved first because the existence probe, the procedure call and the final
        ' message lookup all use it; the flag and the code are reset here, and every path below
        ' overwrites the message, so nothing from an earlier call carries over.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCancelATicketOnAnHardwareObjectInAWorkstationIAssist).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0


        ' A fresh connection for each call, built from the server and database names passed in.
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ErroreConnessione As Boolean
        ' A failed Open only records the exception text at this point; the failure flag is raised
        ' in the Else branch at the end, and NumeroErrore_internal stays 0 in that case.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If Not ErroreConnessione Then
            ' Existence probe: object_id yields NULL for an unknown name, so the query returns no
            ' rows and the method stops with the resource text instead of a server error from
            ' calling a missing procedure.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Dim Comando As New SqlCommand(StringaSQL_internal, Connessione)
            ' Wrapping the name as [dbo].[name] makes object_id resolve it in the dbo schema, and
            ' the name is bound as a parameter rather than joined into the query text.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Only the presence of a row matters; its columns are never read.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader has to be closed before the procedure runs on the same
                    ' connection, because a connection without multiple active result sets allows
                    ' only one open reader at a time.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then

                Try
                    ' Comando is reused for the real call; with CommandType set to StoredProcedure
                    ' the command text is taken as the procedure name and parameters are matched
                    ' by name.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then


                    ' @Ritorno and @StringaErrore are filled by the procedure with its result code
                    ' and message; the values set here are only placeholders.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An output NVarChar needs an explicit size or ADO.NET rejects the command at
                    ' execution; 4000 is the largest non-max NVarChar length, so longer text from
                    ' the procedure would be cut.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The rights-check flag is forwarded as a Bit; nothing in this method acts on
                    ' it.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione


                    ' The SQL types follow the .NET argument types: Guid to UniqueIdentifier,
                    ' Int16 to SmallInt, Int32 to Int.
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
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' No size is set, so ADO.NET infers it from the string's length.
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' Any exception here, such as a timeout or an error raised by the
                        ' procedure, marks failure with code 1001 and keeps the raw exception
                        ' text; the output parameters are then not read and the text is not
                        ' translated.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        Try
                            ' Worked trace: if the procedure leaves @Ritorno NULL, CInt throws and
                            ' the code becomes -1; the exception text stored there is replaced at
                            ' once by the next block, with the @StringaErrore value or, if that is
                            ' NULL too, an empty string.
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Only a code above zero counts as success; 0, -1, -2 and any other
                        ' negative value mark the call as failed.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Codes -1 and -2 keep the text taken from @StringaErrore; every other
                        ' code, success included, gets the description StringaDescrizioneErrore35
                        ' returns for this procedure and code. Example: @Ritorno = 3 gives success
                        ' with the looked-up text, while @Ritorno = -2 gives failure with the
                        ' procedure's own message.
                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' Reached only when Open succeeded; by now every result is already in the shared
            ' fields.
            Connessione.Close()
        Else
            ' Connection failure: flag raised, message is the Open exception text, code left at 0.
            ErroreFunzione_internal = True
        End If
    End Sub
    ''' <summary>
    ''' Follows the same steps as the method above, parameter for parameter, but targets the object
    ''' registered as SPCancelATicketOnAnHardwareObjectInAWorkstationIOwn; a change to the shared
    ''' pattern has to be repeated in each copy.
    ''' </summary>
    Friend Sub SPCancelATicketOnAnHardwareObjectInAWorkstationIOwn350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
    ByVal SIDOrganizzazione As Guid, _
    ByVal SIDTipoChiamata As Guid, _
    ByVal AnnoRiferimento As Int16, _
    ByVal NumeroChiamata As Int32, _
    ByVal TestoWorkinfo As String, _
    ByVal SwPublic As Boolean _
    )


        ' This lookup key is the only difference from the previous method, and the name it yields
        ' drives the probe, the call and the message lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCancelATicketOnAnHardwareObjectInAWorkstationIOwn).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0


        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ErroreConnessione As Boolean
        ' As above, an Open failure is reported only through the text and the Else branch below.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If Not ErroreConnessione Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Dim Comando As New SqlCommand(StringaSQL_internal, Connessione)
            ' The probe target is [dbo].[name], bound as a parameter, so a procedure in another
            ' schema counts as missing.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                ' If the probe query fails, the later steps are skipped but the connection is
                ' still closed below.
                TabellaSQL_internal = Comando.ExecuteReader()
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
                    ' Closing here frees the connection for the procedure command created next.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then

                Try
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then


                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Placeholder only; the procedure writes the real return code.
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Without this size the output string parameter would be rejected by ADO.NET
                    ' when the command runs.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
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
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' On an exception the result is code 1001 with the raw message, and the
                        ' outputs are left unread.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        Try
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' This always overwrites any text from a failed @Ritorno conversion,
                            ' so a caller cannot see why the code became -1.
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' A -1 here may come from the procedure itself or from the failed
                        ' conversion above; in both cases the procedure's message text is kept.
                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' The connection is closed whether or not the procedure succeeded.
            Connessione.Close()
        Else
            ' Same outcome as the first method when the connection cannot be opened.
            ErroreFunzione_internal = True
        End If
    End Sub
    ''' <summary>
    ''' Runs the procedure registered as SPChiamataElimina with the same organization, call-type,
    ''' year and number values as the two methods above, but sends SwNonInviareMessaggi in place of
    ''' the work-info text and the public flag; the probe, execution and result mapping are
    ''' unchanged.
    ''' </summary>
    Friend Sub SPChiamataElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
    ByVal SIDOrganizzazione As Guid, _
    ByVal SIDTipoChiamata As Guid, _
    ByVal AnnoRiferimento As Int16, _
    ByVal NumeroChiamata As Int32, _
    ByVal SwNonInviareMessaggi As Boolean _
    )


        ' The resolved name is also passed to StringaDescrizioneErrore35 at the end, so
        ' descriptions are looked up by procedure as well as by code.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0


        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ErroreConnessione As Boolean
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If Not ErroreConnessione Then
            ' Same sysobjects probe; if this database lacks the procedure, the method ends with
            ' the resource message and no call is attempted.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Dim Comando As New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = Comando.ExecuteReader()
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
                    ' The reader must be closed before the same connection runs the next command.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then

                Try
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then


                    ' Both output parameters are added before the inputs; since a StoredProcedure
                    ' command matches parameters by name, this order does not affect binding.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Required for an output string parameter; longer text from the procedure
                    ' would be cut at 4000 characters.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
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
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                    ' The last input, sent as a Bit; what it changes is decided inside the
                    ' procedure.
                    NomeParametroSQL_internal = "@SwNonInviareMessaggi"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwNonInviareMessaggi

                    Try
                        ' A failure here gives code 1001 and the exception text, and skips reading
                        ' the outputs.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        Try
                            ' If this conversion fails the code becomes -1, and the text recorded
                            ' here is overwritten by the block that follows.
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Same rule as above: only a positive code means success, so 0 is a
                        ' failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' For codes other than -1 and -2, the procedure's message is replaced by
                        ' the lookup text.
                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' The connection is released here on every path where Open succeeded.
            Connessione.Close()
        Else
            ' Open failed: the flag is raised, the exception text is kept, and the code is left at
            ' 0.
            ErroreFunzione_internal = True
        End If
    End Sub

End Class

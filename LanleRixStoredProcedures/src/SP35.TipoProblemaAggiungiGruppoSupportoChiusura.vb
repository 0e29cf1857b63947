' Runs three stored procedures, each of which adds or removes a support group authorised on a
' problem type. The procedure name is looked up through Schema_internal, and the query checks that
' the procedure exists in the dbo schema before calling it. Each method fills the output
' parameters @Ritorno and @StringaErrore and leaves the outcome in the shared fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal. Callers must read
' those fields before the next call on the same instance, because every method resets and
' overwrites them.
Imports System.Data.SqlClient


Partial Public Class SP35

    ''' <summary>
    ''' Rimuove il gruppo supporto autorizzato all'assegnazione dal tipo problema di terzo livello
    ''' </summary>
    Friend Sub SPTipoProblema3RimuoviGruppoSupportoAutorizzatoAssegnazione350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, _
                                                    ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, _
                                                    ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid)
        ' The physical procedure name comes from the schema map by object code, so it can differ
        ' by database version. The same value is used both for the existence check and as the
        ' command text, so the two steps always refer to the same object.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3RimuoviGruppoSupportoAutorizzatoAssegnazione).NomeOggetto

        ' Resets the shared result fields so values left by an earlier call cannot leak into this
        ' one. NumeroErrore_internal stays 0 if the connection fails, because none of the later
        ' steps run.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Created outside the Try so that the connection-failure branch below can still tell the
        ' connection and its error apart.
        Dim DBConnection As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim DBCommand As SqlCommand
        Dim ErroreConnessione As Boolean

        ' A failure to open is only recorded here. The procedure is not called, and the Else
        ' branch at the end sets ErroreFunzione_internal, with StringaErrore_internal holding the
        ' exception text.
        Try
            DBConnection.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        ' Everything from here to the Close runs only on an open connection, so Close is never
        ' reached for a connection that failed to open.
        If Not ErroreConnessione Then
            ' The procedure is looked up in sysobjects before it is called. A database without it
            ' gets a readable "not available for this version" message instead of a SQL error
            ' about a missing procedure.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            DBCommand = New SqlCommand(StringaSQL_internal, DBConnection)
            ' The name is passed as a parameter and wrapped in brackets with the dbo schema.
            ' object_id then resolves it as one quoted identifier in that schema.
            DBCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" + NomeComando_internal + "]"

            Try
                TabellaSQL_internal = DBCommand.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            ' If the lookup query itself threw, the reader was never assigned, so it must not be
            ' touched.
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Any row means object_id found the object; no rows means object_id returned
                    ' NULL and nothing matched.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' NumeroErrore_internal stays 0 on this path, so callers tell this case
                        ' apart only by ErroreFunzione_internal and the resource message.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader must be closed before the same connection runs the stored
                    ' procedure. SqlClient allows only one open reader per connection by default,
                    ' so ExecuteNonQuery would otherwise fail.
                    .Close()
                End With
            End If

            ' Reached only when the procedure exists. The existence-check command object is
            ' replaced by a new one for the procedure call.
            If Not ErroreFunzione_internal Then
                Try
                    ' CommandType.StoredProcedure makes SqlClient send the text as a procedure
                    ' name and bind the parameters below by name.
                    DBCommand = New SqlCommand(NomeComando_internal, DBConnection)

                    DBCommand.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    ' The two output parameters carry the procedure's own result code and message
                    ' back. Their names must match the procedure's declared parameters exactly.
                    NomeParametroSQL_internal = "@Ritorno"

                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' The initial 0 is only the value sent in; after execution the parameter holds
                    ' whatever the procedure assigned.
                    ParametroSQL_internal.Value = 0

                    ' As an Output parameter, its Value is replaced by the server's value once
                    ' ExecuteNonQuery returns.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"

                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' A variable-length output parameter needs an explicit Size, or SqlClient
                    ' rejects it. 4000 characters bounds the message the procedure can return.
                    ParametroSQL_internal.Size = 4000

                    ParametroSQL_internal.Value = ""

                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' The input parameters follow; the flag is passed to the procedure unchanged.
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"

                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    ' The identifiers below locate the organisation, the three-level problem type
                    ' chain and the support group, in the order the procedure declares them.
                    NomeParametroSQL_internal = "@SIDOrganizzazione"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoProblema1"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                    NomeParametroSQL_internal = "@SIDTipoProblema2"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

                    NomeParametroSQL_internal = "@SIDTipoProblema3"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                    NomeParametroSQL_internal = "@SIDGruppoSupporto"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    ' Any exception from the call is reported as 1001 with the exception text.
                    ' That message is not replaced by a catalogue description, because the block
                    ' below is skipped.
                    Try
                        DBCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' This 1001 does not come from the procedure; it stands for "the call
                        ' itself threw".
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    ' Reached only when the procedure ran, so the output parameters hold server
                    ' values.
                    If Not ErroreFunzione_internal Then
                        Try
                            ' CInt on a NULL output value (DBNull) throws, which is mapped to -1.
                            ' The ex.Message stored here is then overwritten by the next step,
                            ' which reads @StringaErrore.
                            NumeroErrore_internal = CInt(DBCommand.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        ' CStr throws on DBNull, so a procedure that leaves @StringaErrore NULL
                        ' gives an empty string here rather than an exception.
                        Try
                            StringaErrore_internal = CStr(DBCommand.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Only a positive return code counts as success. For example, 1 means
                        ' success, while 0 or any negative value sets ErroreFunzione_internal.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' For every code except -1 and -2, the procedure's text is replaced by the
                        ' catalogue description for that code. For example, @Ritorno = 3 gives
                        ' StringaDescrizioneErrore35(name, 3), but @Ritorno = -2 keeps the text
                        ' the procedure returned.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            ' Closed on every path that opened the connection, including a missing procedure or a
            ' failed call, because those paths only set flags and never leave early.
            DBConnection.Close()
        Else
            ' ErroreConnessione is reported to callers only through this flag and the message
            ' captured when Open failed.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Aggiunge il gruppo supporto autorizzato alla chiusura al tipo problema di primo livello
    ''' </summary>
    Friend Sub SPTipoProblema1AggiungiGruppoSupportoAutorizzatoChiusura350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, _
                                                    ByVal SIDTipoProblema1 As Guid, _
                                                    ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid)
        ' Same call protocol as the removal method above, but for the first-level problem type, so
        ' only SIDTipoProblema1 identifies the problem type.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1AggiungiGruppoSupportoAutorizzatoChiusura).NomeOggetto

        ' The shared result fields are reset here as well, so a failure on this call never reports
        ' a success left over from a previous call.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim DBConnection As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim DBCommand As SqlCommand
        Dim ErroreConnessione As Boolean

        Try
            DBConnection.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        ' The existence check guards against databases that do not yet contain this procedure.
        If Not ErroreConnessione Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            DBCommand = New SqlCommand(StringaSQL_internal, DBConnection)
            ' The bracketed dbo-qualified name ties the check to the same object that is executed
            ' later in this method.
            DBCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" + NomeComando_internal + "]"

            Try
                TabellaSQL_internal = DBCommand.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' No rows stops the method with the resource message and leaves
                    ' NumeroErrore_internal at 0.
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

            ' Skipped if the lookup threw or found nothing; in both cases the connection is still
            ' closed below.
            If Not ErroreFunzione_internal Then
                Try
                    DBCommand = New SqlCommand(NomeComando_internal, DBConnection)

                    DBCommand.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                ' Output parameters are added first, but SqlClient binds by name for stored
                ' procedures, so their position does not matter to the server.
                If Not ErroreFunzione_internal Then
                    NomeParametroSQL_internal = "@Ritorno"

                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ParametroSQL_internal.Value = 0

                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"

                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ParametroSQL_internal.Size = 4000

                    ParametroSQL_internal.Value = ""

                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"

                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    ' Only the top-level problem identifier is sent. The parameter list has no
                    ' @SIDTipoProblema2 or @SIDTipoProblema3, so it must match a procedure that
                    ' declares exactly these parameters.
                    NomeParametroSQL_internal = "@SIDTipoProblema1"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                    ' The two group-type identifiers and the group identifier together identify
                    ' the support group being authorised for closure.
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                    NomeParametroSQL_internal = "@SIDGruppoSupporto"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    ' If the procedure raises an error, the exception text is kept and the code is
                    ' set to 1001, without any catalogue lookup.
                    Try
                        DBCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    ' Result decoding follows the same rules as the other methods: NULL return →
                    ' -1, NULL message → empty string.
                    If Not ErroreFunzione_internal Then
                        Try
                            NumeroErrore_internal = CInt(DBCommand.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            StringaErrore_internal = CStr(DBCommand.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' A return code of 0 is treated as failure, so the procedure must return a
                        ' positive value to signal that the group was added.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' Codes -1 and -2 keep the message read from @StringaErrore. Any other
                        ' code, including success codes, gets the text from the error catalogue
                        ' keyed by procedure name and code.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            ' Reached whether or not the procedure succeeded; results stay in the shared fields
            ' after the connection closes.
            DBConnection.Close()
        Else
            ' Connection failure leaves NumeroErrore_internal at 0 and StringaErrore_internal
            ' holding the exception text from Open.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Aggiunge il gruppo supporto autorizzato alla chiusura al tipo problema di secondo livello
    ''' </summary>
    Friend Sub SPTipoProblema2AggiungiGruppoSupportoAutorizzatoChiusura350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, _
                                                    ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, _
                                                    ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid)
        ' Second-level variant: the problem type is identified by the pair SIDTipoProblema1 and
        ' SIDTipoProblema2, with the same call protocol as the two methods above.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2AggiungiGruppoSupportoAutorizzatoChiusura).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim DBConnection As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim DBCommand As SqlCommand
        Dim ErroreConnessione As Boolean

        Try
            DBConnection.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        ' Only an open connection continues to the existence check and the call.
        If Not ErroreConnessione Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            DBCommand = New SqlCommand(StringaSQL_internal, DBConnection)
            DBCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" + NomeComando_internal + "]"

            Try
                TabellaSQL_internal = DBCommand.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            ' The reader is read only when the lookup query ran without an exception.
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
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

            ' Runs only if the procedure was found in sysobjects.
            If Not ErroreFunzione_internal Then
                Try
                    DBCommand = New SqlCommand(NomeComando_internal, DBConnection)

                    DBCommand.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    NomeParametroSQL_internal = "@Ritorno"

                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ParametroSQL_internal.Value = 0

                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"

                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ParametroSQL_internal.Size = 4000

                    ParametroSQL_internal.Value = ""

                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"

                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    ' The first- and second-level identifiers are both sent, because the
                    ' second-level type is addressed by the pair rather than by its own identifier
                    ' alone.
                    NomeParametroSQL_internal = "@SIDTipoProblema1"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                    ' No third-level identifier is added here, which matches the second-level
                    ' procedure's parameter list.
                    NomeParametroSQL_internal = "@SIDTipoProblema2"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                    NomeParametroSQL_internal = "@SIDGruppoSupporto"

                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = DBCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    DBCommand.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    ' An exception here becomes code 1001 and the block that reads the output
                    ' parameters is skipped.
                    Try
                        DBCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    ' The output values are read only after a successful ExecuteNonQuery, when the
                    ' server has assigned them.
                    If Not ErroreFunzione_internal Then
                        Try
                            NumeroErrore_internal = CInt(DBCommand.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            StringaErrore_internal = CStr(DBCommand.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' For example, a return of 5 gives success, while -3 gives failure with
                        ' the catalogue description for -3.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' When the return value cannot be converted, it becomes -1 and no
                        ' catalogue text is looked up, so StringaErrore_internal is whatever was
                        ' read from @StringaErrore.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            ' The connection is opened and closed within the single call; nothing is kept open
            ' between methods.
            DBConnection.Close()
        Else
            ' The error flag is set here because the earlier Open failure only recorded its
            ' message.
            ErroreFunzione_internal = True
        End If
    End Sub

End Class

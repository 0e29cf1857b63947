' Calls four SQL Server stored procedures for enterprise services: one removes a workstation from
' a service, two create or modify Flag1 and Flag2 records, and one deletes a Flag1 record. Each
' method follows the same path. It resolves the procedure name from the schema by its code, opens
' a connection and checks in sysobjects that the procedure exists. It then binds two output
' parameters and the inputs, executes the procedure and turns the returned code into status. No
' method returns a value; results land in the shared ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal members, which each call resets, so callers
' must read them before the next call.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Dichiarazione Variabili"

#End Region

#Region "Stored Procedures"

    ''' <summary>
    ''' Runs the procedure stored under CodiceOggetto35.SPServiziEnterprisePostazioneRimuovi,
    ''' passing the organization, service group, enterprise service, technical role and workstation
    ''' identifiers as uniqueidentifier inputs with no checks on this side. After the call,
    ''' ErroreFunzione_internal False means the procedure returned a positive code.
    ''' </summary>
    Friend Sub SPServiziEnterprisePostazioneRimuovi350(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal GruppoDiServizi As Guid, _
                                    ByVal ServizioEnterprise As Guid, _
                                    ByVal RuoloTecnico As Guid, _
                                    ByVal Postazione As Guid)

        ' The name fetched here is used three times: in the existence check, as the command text,
        ' and as the key for the error description at the end. All three therefore refer to the
        ' same schema entry.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPServiziEnterprisePostazioneRimuovi).NomeOggetto

        ' Status is cleared before any step that can fail, so values from an earlier call on this
        ' instance don't carry over into this one.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection string is built from the server and database names given. This connection
        ' serves both the existence check and the procedure call.
        Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlClient.SqlCommand

        ' If Open fails, the method leaves at once with ErroreFunzione_internal True,
        ' NumeroErrore_internal still 0 and the exception text. None of the later steps run.
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        ' Controllo che la stored procedure sia presente
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id yields NULL for an unknown name, so a missing procedure gives an empty result
        ' instead of an exception.
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' The name is wrapped as [dbo].[name] and passed as a parameter, so the check always looks
        ' in the dbo schema.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then

            With TabellaSQL_internal
                ' Any row means the procedure is installed. No rows means the connected database
                ' lacks it, which is reported with the resource text rather than a SQL error.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the procedure runs on the same connection,
                ' because a SqlConnection by default allows one open data reader at a time.
                .Close()
            End With

        End If

        If Not ErroreFunzione_internal Then

            Try
                ' With CommandType StoredProcedure, the command text is only the procedure name,
                ' and parameters are bound by name rather than by position.
                ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then


                ' Parametri della stored procedure
                '---------------------------------

                NomeParametroSQL_internal = "@Ritorno"
                ' @Ritorno receives the procedure's result code. The 0 set below is only the
                ' initial value of an Output parameter.
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' An NVarChar output parameter needs an explicit Size so the provider can hold the
                ' returned text. Here it is up to 4000 characters.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' From here on the parameters are inputs. Their names must match the procedure's
                ' declared parameters, because the names alone tie each value to its argument.
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDGruppoDiServizi"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = GruppoDiServizi

                NomeParametroSQL_internal = "@SIDServizioEnterprise"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ServizioEnterprise

                NomeParametroSQL_internal = "@SIDRuoloTecnico"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = RuoloTecnico

                NomeParametroSQL_internal = "@SIDPostazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Postazione

                ' Any exception here, such as an error raised inside the procedure or a timeout,
                ' sets code 1001 with the exception text. Because ErroreFunzione_internal is then
                ' True, the block below is skipped, and 1001 never reaches the description lookup.
                Try
                    ' Eseguo il batch
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    Try
                        ' Assigning the Object value to the numeric member needs a conversion. If
                        ' it can't be converted, for instance a NULL left by the procedure, the
                        ' code becomes -1.
                        NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        ' This assignment overwrites any text stored just above for code -1. So
                        ' after a failed @Ritorno read, the text is the server's message, or empty
                        ' if that read fails too.
                        StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Only a positive code counts as success. For example, @Ritorno = 3 leaves
                    ' ErroreFunzione_internal False, while 0, -1 or -2 set it True.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' For every code except -1 and -2, the text is replaced by the description
                    ' that FunzioniComuni35.StringaDescrizioneErrore35 gives for this procedure
                    ' and code. So a success code such as 3 also gets a looked-up text, and the
                    ' server's @StringaErrore survives only for -1 and -2.
                    If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If

                End If

            End If

        End If

        ' The connection is closed here whatever status the steps above left. Only the early exit
        ' after a failed Open leaves the method before this line.
        ConnessioneSQL.Close()

    End Sub

    ''' <summary>
    ''' Sends the organization, the Flag1 identifier, its description and a disabled switch to the
    ''' procedure stored under SPFlag1ServizioEnterpriseCreaOModifica. Whether a row is inserted or
    ''' updated is decided inside the procedure, not here; the status handling matches
    ''' SPServiziEnterprisePostazioneRimuovi350.
    ''' </summary>
    Friend Sub SPFlag1ServizioEnterpriseCreaOModifica350(ByVal NomeServer As String, _
                    ByVal NomeDataBase As String, _
                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                    ByVal SIDOrganizzazione As Guid, _
                    ByVal SIDFlag1ServizioEnterprise As Guid, _
                    ByVal DescrizioneFlag1ServizioEnterprise As String, _
                    ByVal SwDisabled As Boolean)

        ' This is the only line that ties the method to the Flag1 create-or-modify procedure.
        ' Changing the code here changes the procedure called, the existence check and the error
        ' texts together.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag1ServizioEnterpriseCreaOModifica).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlClient.SqlCommand

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' After an early exit, NumeroErrore_internal stays at the 0 set above, and that value
            ' is also what a failed @Ritorno read would never produce.
            Exit Sub
        End Try

        ' Controllo che la stored procedure sia presente
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        ' This runs only if the existence query itself succeeded. A query failure skips the row
        ' check and keeps the exception text.
        If Not ErroreFunzione_internal Then

            With TabellaSQL_internal
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' An existing database without this procedure ends here, and no parameters are
                    ' bound.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With

        End If

        If Not ErroreFunzione_internal Then

            Try
                ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' Parametri della stored procedure
                '---------------------------------

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The procedure's message can be at most 4000 characters, which is also the
                ' largest NVarChar size that is not max.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                ' The Flag1 identifier is passed as given. Whether an unknown identifier creates a
                ' new record or is rejected depends on the procedure.
                NomeParametroSQL_internal = "@SIDFlag1ServizioEnterprise"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFlag1ServizioEnterprise

                NomeParametroSQL_internal = "@DescrizioneFlag1ServizioEnterprise"
                ' VarChar with no Size lets the provider take the length from the value given.
                ' Unlike the NVarChar error text, the description is sent as non-Unicode.
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneFlag1ServizioEnterprise

                NomeParametroSQL_internal = "@SwDisabled"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Sent as a bit, so True becomes 1 and False becomes 0 in the procedure.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwDisabled

                Try
                    ' Eseguo il batch
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ' 1001 is a client-side code for an execution exception. It is distinct from
                    ' the codes the procedure itself returns through @Ritorno.
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    Try
                        NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' For example, a return of 0 from the create-or-modify procedure is treated as
                    ' an error, not as a successful no-op.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                        ' -1 comes from a failed @Ritorno read on this side. -1 and -2 both keep
                        ' the server's text instead of the described one.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If

                End If

            End If

        End If

        ' The connection is closed after the existence check and the procedure call have both used
        ' it.
        ConnessioneSQL.Close()

    End Sub

    ''' <summary>
    ''' Calls the procedure stored under SPFlag1ServizioEnterpriseElimina with only the organization
    ''' and the Flag1 identifier. It has no description or disabled inputs, but the same checks,
    ''' status codes and text lookup as the create-or-modify call.
    ''' </summary>
    Friend Sub SPFlag1ServizioEnterpriseElimina350(ByVal NomeServer As String, _
                    ByVal NomeDataBase As String, _
                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                    ByVal SIDOrganizzazione As Guid, _
                    ByVal SIDFlag1ServizioEnterprise As Guid)

        ' The schema gives the delete procedure's name. The name in the existence check and the
        ' one actually executed can't differ, because both come from this single value.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag1ServizioEnterpriseElimina).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlClient.SqlCommand

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' A failed Open leaves before the existence check, so the resource text for a missing
            ' procedure can't appear in this case.
            Exit Sub
        End Try

        ' Controllo che la stored procedure sia presente
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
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
                    ' A database without the delete procedure gets this resource text, and
                    ' ErroreFunzione_internal stays True.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With

        End If

        If Not ErroreFunzione_internal Then

            Try
                ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' Parametri della stored procedure
                '---------------------------------

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' As with the other procedures, the 0 here doesn't survive a successful call. The
                ' procedure's returned value replaces it when read back.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDFlag1ServizioEnterprise"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The procedure decides what the delete does with an identifier that matches no
                ' record. Its answer comes back through @Ritorno and @StringaErrore.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFlag1ServizioEnterprise

                Try
                    ' Eseguo il batch
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    ' 1001 is kept with the exception text, because the description lookup below
                    ' runs only when execution succeeded.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    Try
                        NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                        ' For a delete that returns, for instance, 5, ErroreFunzione_internal is
                        ' False and the text is the description for code 5 of this procedure.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If

                End If

            End If

        End If

        ' This close is reached after every outcome of the steps above.
        ConnessioneSQL.Close()

    End Sub

    Friend Sub SPFlag2ServizioEnterpriseCreaOModifica350(ByVal NomeServer As String, _
                ByVal NomeDataBase As String, _
                ByVal SwTestaDirittiEsecuzione As Boolean, _
                ByVal SIDOrganizzazione As Guid, _
                ByVal SIDFlag2ServizioEnterprise As Guid, _
                ByVal DescrizioneFlag2ServizioEnterprise As String, _
                ByVal SwDisabled As Boolean)

        ' Flag2 has its own procedure code. The error descriptions below are therefore looked up
        ' under the Flag2 procedure name, not under the Flag1 one.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag2ServizioEnterpriseCreaOModifica).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlClient.SqlCommand

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' An unreachable server leaves the shared members as set here. Nothing is sent to the
            ' database.
            Exit Sub
        End Try

        ' Controllo che la stored procedure sia presente
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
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
                    ' The resource message is shown when the Flag2 procedure is not installed in
                    ' the connected database.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With

        End If

        If Not ErroreFunzione_internal Then

            Try
                ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                ' The command reuses the open connection. The reader from the check was closed
                ' above, which this call requires.
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then


                ' Parametri della stored procedure
                '---------------------------------

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDFlag2ServizioEnterprise"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFlag2ServizioEnterprise

                NomeParametroSQL_internal = "@DescrizioneFlag2ServizioEnterprise"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' As for Flag1, the description is non-Unicode VarChar with its length inferred
                ' from the string passed.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneFlag2ServizioEnterprise

                NomeParametroSQL_internal = "@SwDisabled"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwDisabled

                Try
                    ' Eseguo il batch
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    ' On failure the procedure's output parameters are not read.
                    ' NumeroErrore_internal is 1001 and StringaErrore_internal holds the exception
                    ' message.
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    Try
                        NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    If NumeroErrore_internal > 0 Then
                        ' This is the same rule as the other methods: positive means success, and
                        ' zero or negative means error.
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                        ' For -2 the procedure's own @StringaErrore text is kept. For other codes,
                        ' the description for this name and code replaces it.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If

                End If

            End If

        End If

        ' Closing here ends the method's use of the connection. Later calls open their own
        ' connection.
        ConnessioneSQL.Close()

    End Sub

#End Region

End Class

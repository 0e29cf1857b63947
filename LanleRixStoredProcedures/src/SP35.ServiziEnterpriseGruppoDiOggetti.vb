' Runs four stored procedures that manage enterprise services: deleting a service, creating or
' modifying an object group, deleting an object group, and adding a hardware object to a group.
' Each method looks up the procedure name through Schema_internal and opens its own SqlConnection.
' It then checks Sysobjects to confirm the procedure exists, builds the @Ritorno and
' @StringaErrore output parameters followed by the inputs, and executes. None of them returns a
' value; callers read the outcome afterwards from the class fields ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, which every method resets at its start and
' overwrites along the way.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class SP35

    Friend Sub SPServiziEnterpriseServizioEnterpriseElimina350(ByVal NomeServer As String, _
                                                                       ByVal NomeDataBase As String, _
                                                                       ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                       ByVal SIDOrganizzazione As Guid, _
                                                                       ByVal GruppoDiServizi As Guid, _
                                                                       ByVal ServizioEnterprise As Guid)

        'Motivazione: Nuova gestione Enterprise

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPServiziEnterpriseServizioEnterpriseElimina).NomeOggetto

        ' These fields carry the result out of the method, so they are cleared first; otherwise a
        ' previous call's error flag or number would leak into this one.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection string comes from StringaConnessione for the given server and database;
        ' the connection is local to this call and opened just below.
        Dim ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand

        Dim ErroreSottosistema As Boolean

        ' A failed Open is caught rather than thrown, so a missing server or bad credentials ends
        ' up as an error flag and message for the caller instead of an exception.
        Try
            ConnessioneSQL.Open()
            ErroreSottosistema = False
        Catch Ex As Exception
            ' Only the message is kept here; the error flag itself is raised in the Else branch at
            ' the end of the method, and NumeroErrore_internal stays 0 in this case.
            ErroreSottosistema = True
            StringaErrore_internal = Ex.Message
        End Try

        If ErroreSottosistema = False Then

            ' object_id returns NULL when no object has the given name, so the query returns no
            ' rows for a procedure absent from this database.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The name is passed as a parameter and wrapped as [dbo].[name], so the lookup is
            ' restricted to the dbo schema.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                With TabellaSQL_internal
                    ' HasRows alone decides availability; the row's contents are never read.
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ' A missing procedure is reported with the resource message and
                        ' NumeroErrore_internal left at 0, and the stored procedure call below is
                        ' skipped.
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, because SqlClient allows only one open reader per connection
                    ' unless multiple active result sets are enabled.
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then
                Try
                    ' The existence-check command is replaced by one that names the procedure
                    ' directly; CommandType.StoredProcedure makes SqlClient send the parameters by
                    ' name as a procedure call.
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
                End Try

                If ErroreFunzione_internal = False Then

                    ' @Ritorno and @StringaErrore are output parameters the procedure fills in;
                    ' they are read back after execution to decide success and the message.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An NVarChar output parameter needs an explicit Size; SqlClient rejects a
                    ' variable-length output parameter whose size is left at zero. 4000 is the
                    ' largest non-max NVarChar length.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The value is set by looking the parameter up by name in the collection; it
                    ' is the same object just stored in ParametroSQL_internal.
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDGruppoDiServizi"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = GruppoDiServizi

                    NomeParametroSQL_internal = "@SIDServizioEnterprise"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = ServizioEnterprise

                    Try
                        ' Any SQL or connection exception raised by the procedure lands here,
                        ' marking failure with the fixed number 1001 and the exception text.
                        ComandoSQL.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        ' Because ErroreFunzione_internal is now True, the result-reading block
                        ' below is skipped, so 1001 is never translated and the raw exception
                        ' message stays.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then
                        Try
                            ' With Option Strict Off, the Object value converts implicitly to
                            ' Integer; a DBNull value (procedure never assigned @Ritorno) fails
                            ' the conversion and falls to the Catch, giving -1.
                            NumeroErrore_internal = ComandoSQL.Parameters.Item("@Ritorno").Value
                        Catch Ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Ex.Message
                        End Try
                        Try
                            ' This read runs even after @Ritorno failed, so the procedure's own
                            ' @StringaErrore text replaces the exception message from the previous
                            ' Catch; a DBNull value cannot convert to String and leaves an empty
                            ' string.
                            StringaErrore_internal = ComandoSQL.Parameters.Item("@StringaErrore").Value
                        Catch
                            StringaErrore_internal = ""
                        End Try

                        ' Success is any positive return code; zero and negative values count as
                        ' failure. Example: @Ritorno = 3 gives ErroreFunzione_internal False,
                        ' @Ritorno = 0 gives True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' -1 and -2 keep the text already in StringaErrore_internal; every other
                        ' code, including zero and positive success codes, is replaced by a
                        ' looked-up description.
                        If NumeroErrore_internal <> -1 And _
                           NumeroErrore_internal <> -2 Then
                            ' The return number is cast to CodiciErrore35 and passed, together
                            ' with the procedure name, to
                            ' FunzioniComuni35.StringaDescrizioneErrore35, whose result becomes
                            ' the message. Example: @Ritorno = 0 yields the description for code 0
                            ' with ErroreFunzione_internal True.
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            ' Reached after every branch that followed a successful Open, whether the later steps
            ' succeeded or not.
            ConnessioneSQL.Close()
        Else
            ' Only reached when Open failed, so there is no connection to close; the message was
            ' already stored in the Catch above.
            ErroreFunzione_internal = True
        End If

    End Sub


    Friend Sub SPServiziEnterpriseGruppoDiOggettiCreaOModifica350(ByVal NomeServer As String, _
                                                                           ByVal NomeDataBase As String, _
                                                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                           ByVal SIDOrganizzazione As Guid, _
                                                                           ByVal GruppoDiServizi As Guid, _
                                                                           ByVal ServizioEnterprise As Guid, _
                                                                           ByVal GruppoDiOggetti As Guid, _
                                                                           ByVal DescrizioneGruppo As String)

        'Motivazione: Nuova gestione Enterprise

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPServiziEnterpriseGruppoDiOggettiCreaOModifica).NomeOggetto

        ' Reset first so that a failure at the connection step reports 0 and not the previous
        ' call's number.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand

        Dim ErroreSottosistema As Boolean

        Try
            ' Opening the connection is the first database action; everything below is nested
            ' under its success.
            ConnessioneSQL.Open()
            ErroreSottosistema = False
        Catch Ex As Exception
            ErroreSottosistema = True
            StringaErrore_internal = Ex.Message
        End Try

        If ErroreSottosistema = False Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' Example: if the schema lookup yields a procedure named X, the lookup parameter
            ' becomes [dbo].[X].
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                With TabellaSQL_internal
                    ' One row is enough; object_id matches at most one object for a given name.
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' The resource text replaces any earlier message, and since
                        ' ErroreFunzione_internal is True, neither the parameter setup nor the
                        ' execution below runs.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then
                Try
                    ' Building the command is wrapped in Try so that an unexpected failure here is
                    ' stored as a message instead of escaping the method.
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
                End Try

                If ErroreFunzione_internal = False Then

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
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDGruppoDiServizi"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = GruppoDiServizi

                    NomeParametroSQL_internal = "@SIDServizioEnterprise"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = ServizioEnterprise

                    NomeParametroSQL_internal = "@SIDGruppoDiOggetti"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = GruppoDiOggetti

                    NomeParametroSQL_internal = "@DescrizioneGruppoDiOggetti"
                    ' Unlike the NVarChar output parameter, the description is sent as VarChar
                    ' with no fixed Size, so SqlClient infers the length from the string. A
                    ' Nothing value leaves the parameter unsent, and the procedure treats it as
                    ' not supplied.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = DescrizioneGruppo

                    Try
                        ' ExecuteNonQuery is used because only the output parameters matter; any
                        ' result sets the procedure produces are ignored.
                        ComandoSQL.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        ' Example: a timeout or a RAISERROR from the procedure ends here with
                        ' NumeroErrore_internal = 1001 and ErroreFunzione_internal True.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then
                        Try
                            NumeroErrore_internal = ComandoSQL.Parameters.Item("@Ritorno").Value
                        Catch Ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Ex.Message
                        End Try
                        Try
                            ' Output values become readable only after execution completes, which
                            ' is why both reads follow ExecuteNonQuery.
                            StringaErrore_internal = ComandoSQL.Parameters.Item("@StringaErrore").Value
                        Catch
                            StringaErrore_internal = ""
                        End Try

                        ' The flag is recomputed from the return code alone, overriding the False
                        ' left by a successful execution.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        If NumeroErrore_internal <> -1 And _
                           NumeroErrore_internal <> -2 Then
                            ' For any code other than -1 or -2, the description from
                            ' StringaDescrizioneErrore35 replaces the @StringaErrore text that was
                            ' just read.
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            ' Closing returns the connection to the pool; a new one is built on the next call.
            ConnessioneSQL.Close()
        Else
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Calls the procedure registered under SPServiziEnterpriseGruppoDiOggettiElimina with the
    ''' organization, service-group, enterprise-service and object-group identifiers. The parameter
    ''' list matches the create-or-modify call without the description, and the result is reported
    ''' through the same three fields.
    ''' </summary>
    Friend Sub SPServiziEnterpriseGruppoDiOggettiElimina350(ByVal NomeServer As String, _
                                                            ByVal NomeDataBase As String, _
                                                            ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                            ByVal SIDOrganizzazione As Guid, _
                                                            ByVal GruppoDiServizi As Guid, _
                                                            ByVal ServizioEnterprise As Guid, _
                                                            ByVal GruppoDiOggetti As Guid)

        'Motivazione: Nuova gestione Enterprise

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPServiziEnterpriseGruppoDiOggettiElimina).NomeOggetto

        ' The flag starts False so the first failure in the sequence is the one that sets it; each
        ' later step checks it and skips itself.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection object is created before the Try; only Open can fail in a way this method
        ' handles.
        Dim ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand

        Dim ErroreSottosistema As Boolean

        Try
            ConnessioneSQL.Open()
            ErroreSottosistema = False
        Catch Ex As Exception
            ErroreSottosistema = True
            StringaErrore_internal = Ex.Message
        End Try

        If ErroreSottosistema = False Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The name passed to object_id must match the procedure created in the database, or
            ' the call is refused as unavailable even if the procedure exists under another
            ' schema.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                ' The reader is stored in the shared TabellaSQL_internal field and closed right
                ' after its HasRows check.
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' This message comes from the project's resources, so its text depends on
                        ' the current resource culture.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then
                Try
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ' If the existence check failed, this block is skipped entirely and ComandoSQL
                    ' still refers to the Sysobjects command, which is not used again.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
                End Try

                If ErroreFunzione_internal = False Then

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The same 4000-character limit applies here; a longer message from the
                    ' procedure is truncated to that size.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDGruppoDiServizi"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = GruppoDiServizi

                    NomeParametroSQL_internal = "@SIDServizioEnterprise"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = ServizioEnterprise

                    NomeParametroSQL_internal = "@SIDGruppoDiOggetti"
                    ' The procedure receives the object group to delete together with its
                    ' enclosing service and organization identifiers.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = GruppoDiOggetti

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        ' A failed execution never reaches the output parameters, so the result
                        ' depends only on the exception.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then
                        Try
                            ' Example: if the procedure ends without setting @Ritorno, its value
                            ' is DBNull, the cast fails, and NumeroErrore_internal becomes -1,
                            ' which then counts as a failure and skips the description lookup.
                            NumeroErrore_internal = ComandoSQL.Parameters.Item("@Ritorno").Value
                        Catch Ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Ex.Message
                        End Try
                        Try
                            StringaErrore_internal = ComandoSQL.Parameters.Item("@StringaErrore").Value
                        Catch
                            StringaErrore_internal = ""
                        End Try

                        ' Zero counts as failure here too, so a procedure that returns 0 for
                        ' success would be reported as an error.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' VB's And evaluates both comparisons; with plain integers this makes no
                        ' difference to the result.
                        If NumeroErrore_internal <> -1 And _
                           NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            ConnessioneSQL.Close()
        Else
            ' The error flag is the only field set here; the message was stored when Open threw.
            ErroreFunzione_internal = True
        End If


    End Sub


    Friend Sub SPServiziEnterpriseOggettoHardwareAggiungi350(ByVal NomeServer As String, _
                                                            ByVal NomeDataBase As String, _
                                                            ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                            ByVal SIDOrganizzazione As Guid, _
                                                            ByVal GruppoDiServizi As Guid, _
                                                            ByVal ServizioEnterprise As Guid, _
                                                            ByVal GruppoDiOggetti As Guid, _
                                                            ByVal Hardware As Guid)

        'Motivazione: Nuova gestione Enterprise

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPServiziEnterpriseOggettoHardwareAggiungi).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Each call builds and opens a new connection; nothing from a previous call is reused
        ' except the class fields.
        Dim ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand

        Dim ErroreSottosistema As Boolean

        Try
            ConnessioneSQL.Open()
            ErroreSottosistema = False
        Catch Ex As Exception
            ErroreSottosistema = True
            StringaErrore_internal = Ex.Message
        End Try

        If ErroreSottosistema = False Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The lookup runs against the same connection that will run the procedure, so it
            ' reflects the database actually targeted.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                ' Failure to run the lookup query (for example, no permission on Sysobjects) is
                ' treated like any other error, and the procedure is not attempted.
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then
                Try
                    ' Only the bare name from the schema lookup is used here, without the [dbo]
                    ' prefix applied in the existence check.
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
                End Try

                If ErroreFunzione_internal = False Then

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
                    ' Passed as Bit, so True and False reach the procedure as 1 and 0; what it
                    ' does with the flag is decided inside the procedure.
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDGruppoDiServizi"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = GruppoDiServizi

                    NomeParametroSQL_internal = "@SIDServizioEnterprise"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = ServizioEnterprise

                    NomeParametroSQL_internal = "@SIDGruppoDiOggetti"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = GruppoDiOggetti

                    ' The hardware identifier is the last input; parameter order does not matter
                    ' for a stored-procedure call, since each value is matched by name.
                    NomeParametroSQL_internal = "@SIDHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = Hardware

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        ' 1001 is a fixed local number for execution failures, distinct from the
                        ' codes the procedure returns through @Ritorno.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then
                        Try
                            ' The -1 set here is one of the two codes that skip the description
                            ' lookup below, so the message stays whatever @StringaErrore holds.
                            NumeroErrore_internal = ComandoSQL.Parameters.Item("@Ritorno").Value
                        Catch Ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Ex.Message
                        End Try
                        Try
                            StringaErrore_internal = ComandoSQL.Parameters.Item("@StringaErrore").Value
                        Catch
                            StringaErrore_internal = ""
                        End Try

                        ' Example: @Ritorno = -2 gives ErroreFunzione_internal True and keeps the
                        ' procedure's @StringaErrore text; @Ritorno = 7 gives False and a
                        ' looked-up description.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        If NumeroErrore_internal <> -1 And _
                           NumeroErrore_internal <> -2 Then
                            ' Success codes are translated too, so on success
                            ' StringaErrore_internal holds the description for the positive code,
                            ' not an empty string.
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If

            ' The connection is closed here after every branch that followed a successful Open;
            ' the reader opened earlier was already closed after its check.
            ConnessioneSQL.Close()
        Else
            ErroreFunzione_internal = True
        End If

    End Sub


End Class

' Wraps three stored procedures, one method each: create or modify a service group, delete a
' service group, and create or modify an enterprise service. Every method runs the same sequence.
' It resolves the procedure name from Schema_internal, opens a connection, confirms through
' Sysobjects that the procedure exists in dbo, binds the parameters, executes, and then reads the
' @Ritorno and @StringaErrore outputs. Nothing is returned; the outcome is left in the shared
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal fields, which each
' call resets at its start and the caller reads afterwards. Failures jump by GoTo to a label that
' closes the connection.
Imports System.Data.SqlClient
Imports System.Xml.Linq

Partial Public Class SP35

    Inherits System.Object

#Region " Dichiarazioni Metodi Interni"

    Friend Sub SPServiziEnterpriseGruppoDiServiziCreaOModifica350(ByVal NomeServer As String, _
                                                                        ByVal NomeDataBase As String, _
                                                                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                        ByVal SIDOrganizzazione As System.Guid, _
                                                                        ByVal GruppoDiServizi As System.Guid, _
                                                                        ByVal DescrizioneGruppo As String _
                                                                        )
        ' The procedure name comes from the schema table by object code. That one name drives the
        ' existence check, the call itself and the error-text lookup at the end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPServiziEnterpriseGruppoDiServiziCreaOModifica).NomeOggetto
        ' Outcome fields are reset first because each branch below sets only what it touches.
        ' Without this, NumeroErrore_internal would keep a value from an earlier call on the
        ' connection-failure path, which sets only the flag and the message.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' StringaConnessione builds the connection string from the server and database names. If
        ' Open fails, control jumps to erroreConnessione, which skips the Close at errori.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            GoTo erroreConnessione
        End Try

        ' Existence probe: object_id returns NULL for an unknown name, so the query yields no rows
        ' when the procedure is absent. This lets the method report the unavailable-procedure
        ' message instead of a raw SQL error from the call.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' The name is bracketed and schema-qualified as [dbo].[name] and passed as a parameter, so
        ' object_id resolves it in the dbo schema only.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try
            ' The reader is kept in the shared TabellaSQL_internal field. If the probe query
            ' itself throws, the flag is set and control goes straight to errori.
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal Then GoTo errori

        With TabellaSQL_internal
            ' Only the presence of rows matters, not their content. At least one row means the
            ' procedure exists and the error state is cleared; no rows stores the resource message
            ' and ends the call.
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader must be closed before the same connection runs the stored procedure.
            ' SqlClient allows only one open reader per connection unless multiple active result
            ' sets are enabled.
            .Close()
        End With

        If ErroreFunzione_internal Then GoTo errori

        Try
            ' ComandoSQL is replaced by a new command whose text is the bare procedure name.
            ' CommandType.StoredProcedure makes SqlClient call it by name with the parameters
            ' bound below.
            ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal Then GoTo errori

        ' Parametri della Stored Procedure

        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ' @Ritorno carries the procedure's result code as an output parameter seeded with 0. Its
        ' value after execution decides success below.
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' A variable-length output parameter needs an explicit Size or SqlClient rejects the
        ' command. 4000 is the largest non-max nvarchar length, so a longer message from the
        ' procedure comes back truncated.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Inputs are added by name and type, then set through the collection indexer. The names
        ' must match the procedure's declared parameter names, because stored-procedure calls bind
        ' by name.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        NomeParametroSQL_internal = "@SIDGruppoDiServizi"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = GruppoDiServizi

        NomeParametroSQL_internal = "@DescrizioneGruppoDiServizi"
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' DescrizioneGruppo is sent as non-Unicode VarChar with no Size, so SqlClient sizes it
        ' from the length of the value.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneGruppo

        Try

            ' Any exception here, whether a SQL error or a timeout, is recorded as number 1001
            ' with the exception text. Control then jumps to errori, skipping the output reads and
            ' the description lookup, so the caller sees the raw message.
            ComandoSQL.ExecuteNonQuery()

        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal Then GoTo errori

        Try
            ' If @Ritorno cannot be converted to Integer, for instance when the procedure leaves
            ' it NULL, NumeroErrore_internal becomes -1 and the exception text is stored.
            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try

        Try
            ' The procedure's own message then replaces whatever was stored, including an
            ' exception text just set above. If this read fails, the message becomes empty.
            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try

        ' Positive codes mean success; zero or negative codes mean failure. For example, @Ritorno
        ' = 1 clears ErroreFunzione_internal, while 0 (the seeded value) sets it.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' For any code except -1 and -2, the message is replaced by StringaDescrizioneErrore35,
        ' keyed on procedure name and number, even on success. With -1 or -2 the text read above
        ' is kept. For example, a code of 3 yields the lookup text for that name and 3.
        If (NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2) Then
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If

errori:

        ' Shared exit for success and for every failure after Open succeeded. It closes the
        ' connection and leaves before reaching the connection-failure label.
        ConnessioneSQL.Close()
        Exit Sub

erroreConnessione:

        ' Reached only when Open failed. The message is already stored, so only the flag is set,
        ' and NumeroErrore_internal stays 0 from the reset.
        ErroreFunzione_internal = True

    End Sub

    ''' <summary>
    ''' Deletes a service group identified by organization and group GUIDs. It applies the same
    ''' existence check, output handling and result-code rules as the create-or-modify method above,
    ''' with no description parameter.
    ''' </summary>
    Friend Sub SPServiziEnterpriseGruppoDiServiziElimina350(ByVal NomeServer As String, _
                                                                  ByVal NomeDataBase As String, _
                                                                  ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                  ByVal SIDOrganizzazione As System.Guid, _
                                                                  ByVal GruppoDiServizi As System.Guid _
                                                                  )
        ' Uses the object code of the delete procedure. Everything after this depends on that
        ' name, including the error-text lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPServiziEnterpriseGruppoDiServiziElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            GoTo erroreConnessione
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try
            ' If the existence probe throws, the error goes to errori with the exception text and
            ' NumeroErrore_internal left at 0.
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal Then GoTo errori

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

        If ErroreFunzione_internal Then GoTo errori

        Try
            ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal Then GoTo errori

        ' Parametri della Stored Procedure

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

        NomeParametroSQL_internal = "@SIDGruppoDiServizi"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The group GUID is sent under the same @SIDGruppoDiServizi name that the create-or-modify
        ' call uses.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = GruppoDiServizi

        Try

            ' As above, an exception sets 1001 and bypasses the output reads. NomeComando_internal
            ' still names the delete procedure for the caller.
            ComandoSQL.ExecuteNonQuery()

        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal Then GoTo errori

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

        ' Only a positive @Ritorno counts as a completed delete. Zero or a negative code leaves
        ' ErroreFunzione_internal True.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' Codes other than -1 and -2 get their text from the shared lookup, keyed by the delete
        ' procedure's name rather than the create procedure's name.
        If (NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2) Then
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If


errori:

        ' This Close runs on every path after a successful Open, including the
        ' procedure-not-available case.
        ConnessioneSQL.Close()
        Exit Sub

erroreConnessione:

        ' Connection-failure exit: the exception text from Open stays in StringaErrore_internal.
        ErroreFunzione_internal = True

    End Sub


    Friend Sub SPServiziEnterpriseServizioEnterpriseCreaOModifica350(ByVal NomeServer As String, _
                                                                          ByVal NomeDataBase As String, _
                                                                          ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                          ByVal SIDOrganizzazione As System.Guid, _
                                                                          ByVal GruppoDiServizi As System.Guid, _
                                                                          ByVal ServizioEnterprise As System.Guid, _
                                                                          ByVal TipoIcona() As Byte, _
                                                                          ByVal DescrizioneServizio As String, _
                                                                          ByVal SwPublic As Boolean, _
                                                                          ByVal CentroCosto As System.Guid, _
                                                                          ByVal CentroSubCosto As System.Guid, _
                                                                          ByVal CentroSubSubCosto As System.Guid, _
                                                                          ByVal FornitoreSupporto As System.Guid, _
                                                                          ByVal Contratto As System.Guid, _
                                                                          ByVal Priorità As System.Guid, _
                                                                          ByVal Copertura As System.Guid, _
                                                                          ByVal AttivaAssistenza As Boolean, _
                                                                          ByVal TipoGruppoSupporto1 As System.Guid, _
                                                                          ByVal TipoGruppoSupporto2 As System.Guid, _
                                                                          ByVal GruppoSupporto As System.Guid, _
                                                                          ByVal PostazioneProprietario As System.Guid, _
                                                                          ByVal Health As Byte, _
                                                                          ByVal HealthThreshold As Byte, _
                                                                          ByVal HealtDescription As String, _
                                                                          ByVal Flag1ServizioEnterprise As System.Guid, _
                                                                          ByVal NoteFlag1ServizioEnterprise As String, _
                                                                          ByVal Flag2ServizioEnterprise As System.Guid, _
                                                                          ByVal NoteFlag2ServizioEnterprise As String, _
                                                                          ByVal Flag3ServizioEnterprise As System.Guid, _
                                                                          ByVal NoteFlag3ServizioEnterprise As String, _
                                                                          ByVal Note As String, _
                                                                          ByVal CustomValues As XElement _
                                                                          )
        ' Resolves the service procedure's name. If that name is absent from the target database,
        ' the Sysobjects probe below stops the call with the unavailable-procedure message.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPServiziEnterpriseServizioEnterpriseCreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            GoTo erroreConnessione
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try
            ' The probe runs on the freshly opened connection before any parameter is built, so a
            ' missing procedure costs no binding work.
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal Then GoTo errori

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

        If ErroreFunzione_internal Then GoTo errori

        Try
            ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal Then GoTo errori

        ' Parametri della Stored Procedure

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

        NomeParametroSQL_internal = "@SIDGruppoDiServizi"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = GruppoDiServizi

        NomeParametroSQL_internal = "@TipoIcona"
        ' The icon bytes go as the legacy Image type with no Size, so the array is sent at its own
        ' length.
        TipoParametroSQL_internal = SqlDbType.Image
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoIcona

        NomeParametroSQL_internal = "@DescrizioneServizioEnterprise"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Unlike the group description, the service description is sent as Unicode NVarChar.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneServizio

        NomeParametroSQL_internal = "@SwPublic"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

        NomeParametroSQL_internal = "@SIDServizioEnterprise"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The service GUID is bound after the group, icon and public flag. The position does not
        ' matter, because stored-procedure parameters bind by name.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ServizioEnterprise

        NomeParametroSQL_internal = "@SIDCentroCosto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = CentroCosto

        NomeParametroSQL_internal = "@SIDCentroSubCosto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = CentroSubCosto

        NomeParametroSQL_internal = "@SIDCentroSubSubCosto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = CentroSubSubCosto

        NomeParametroSQL_internal = "@SIDFornitoreSupporto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = FornitoreSupporto

        NomeParametroSQL_internal = "@SIDContratto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Contratto

        ' The parameter name contains an accented letter and must match the procedure's
        ' declaration character for character.
        NomeParametroSQL_internal = "@SIDPriorità"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Priorità

        NomeParametroSQL_internal = "@SIDCopertura"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Copertura

        NomeParametroSQL_internal = "@AttivaAssistenza"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AttivaAssistenza

        NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoGruppoSupporto1

        NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoGruppoSupporto2

        NomeParametroSQL_internal = "@SIDGruppoSupporto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = GruppoSupporto

        NomeParametroSQL_internal = "@SIDPostazioneProprietario"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = PostazioneProprietario

        NomeParametroSQL_internal = "@Health"
        ' Health and HealthThreshold are Byte in .NET and TinyInt in SQL, both ranging 0 to 255,
        ' so binding cannot overflow.
        TipoParametroSQL_internal = SqlDbType.TinyInt
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Health

        NomeParametroSQL_internal = "@HealthThreshold"
        TipoParametroSQL_internal = SqlDbType.TinyInt
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = HealthThreshold

        NomeParametroSQL_internal = "@HealthDescription"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The argument HealtDescription feeds the parameter spelled @HealthDescription. The
        ' procedure sees only the parameter name.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = HealtDescription

        NomeParametroSQL_internal = "@SIDFlag1ServizioEnterprise"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Each of the three flags is a GUID paired with its own NVarChar note, bound as
        ' consecutive pairs.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Flag1ServizioEnterprise

        NomeParametroSQL_internal = "@NoteFlag1ServizioEnterprise"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteFlag1ServizioEnterprise

        NomeParametroSQL_internal = "@SIDFlag2ServizioEnterprise"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Flag2ServizioEnterprise

        NomeParametroSQL_internal = "@NoteFlag2ServizioEnterprise"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteFlag2ServizioEnterprise

        NomeParametroSQL_internal = "@SIDFlag3ServizioEnterprise"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Flag3ServizioEnterprise

        NomeParametroSQL_internal = "@NoteFlag3ServizioEnterprise"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteFlag3ServizioEnterprise

        NomeParametroSQL_internal = "@Note"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Note

        NomeParametroSQL_internal = "@CustomValues"
        ' Typed as Xml, so the server parses the string it receives into an xml value.
        TipoParametroSQL_internal = SqlDbType.Xml
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The XML is sent as its string form. A Nothing CustomValues leaves the parameter
        ' unsupplied.
        If CustomValues IsNot Nothing Then
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = CustomValues.ToString
        End If

        Try

            ' All bound values are sent in this one call. A failure on any of them is reported
            ' only as 1001 with the exception text.
            ComandoSQL.ExecuteNonQuery()

        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal Then GoTo errori


        Try
            ' Same result-code read as in the group methods: a @Ritorno that cannot be converted
            ' becomes -1.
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

        ' A positive code marks the save as done. For example, -2 leaves the error flag set and,
        ' as with -1, keeps the message from @StringaErrore instead of the lookup text.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        If (NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2) Then
            ' For every other code, the text is looked up by the service procedure's name and the
            ' returned number.
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If


errori:

        ' Closes the connection on every path that got past Open, success included.
        ConnessioneSQL.Close()
        Exit Sub

erroreConnessione:

        ' Connection-failure exit: the message from Open's exception stays in
        ' StringaErrore_internal, and the flag marks the call as failed.
        ErroreFunzione_internal = True

    End Sub

#End Region ' Dichiarazioni Metodi Interni


End Class

' Three Friend methods of SP35 each run one SQL Server stored procedure, passing an
' execution-rights flag and a set of GUID keys; the procedure name comes from Schema_internal by
' an object code. Each follows the same path: open a connection built by StringaConnessione,
' confirm through sysobjects that the procedure exists in the dbo schema, bind two output
' parameters and the inputs, execute, then turn the returned code into results. Results are not
' returned but left in the shared class fields ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, so a caller must read them after one call and before the next call
' overwrites them.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Math
Imports LanleRix.StoredProcedures.FunzioniComuni35


Partial Public Class SP35


    ''' <summary>
    ''' Sends all three TipoProblema levels plus the organisation, the two TipoGruppoSupporto keys
    ''' and the GruppoSupporto key. The procedure binds parameters by name, so each name added below
    ''' must match one the procedure declares, while the order of the Add calls does not matter. On
    ''' return ErroreFunzione_internal is False only when the procedure reported a positive code;
    ''' every early exit leaves it True.
    ''' </summary>
    Friend Sub SPTipoProblema3AggiungiGruppoSupportoAutorizzatoApprovazione350(ByVal NomeServer As String, _
                                                                               ByVal NomeDataBase As String, _
                                                                               ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                               ByVal SIDOrganizzazione As System.Guid, _
                                                                               ByVal SIDTipoProblema1 As System.Guid, _
                                                                               ByVal SIDTipoProblema2 As System.Guid, _
                                                                               ByVal SIDTipoProblema3 As System.Guid, _
                                                                               ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                                                               ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                                                               ByVal SIDGruppoSupporto As System.Guid)

        ' The name must be resolved first because both the existence check and the procedure
        ' command use NomeComando_internal. The error flag and code are reset so values from an
        ' earlier call cannot leak into this one; StringaErrore_internal is not reset here, but
        ' every path through the method assigns it before returning.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3AggiungiGruppoSupportoAutorizzatoApprovazione).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Open runs inside Try so a bad server or database name ends the call with the driver's
        ' message instead of throwing to the caller; nothing is closed on that path because the
        ' connection never opened.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreConnessione As Boolean
        Try
            ConnessioneSQL.Open()
        Catch ExceptionSQL As Exception
            ErroreConnessione = True
            StringaErrore_internal = ExceptionSQL.Message
        End Try
        If ErroreConnessione = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        ' object_id gives the id of the named object or NULL when it is missing, so this query
        ' returns one row when the procedure exists and none otherwise. The name is sent as a
        ' parameter and wrapped as [dbo].[name] so it is looked up in the dbo schema.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            ' The reader goes into the shared field TabellaSQL_internal; a failure here ends the
            ' call with the exception message and the connection closed.
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ExceptionSQL.Message
        End Try
        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        With TabellaSQL_internal
            ' HasRows decides the case: on a database that lacks this procedure the call stops
            ' with the resource message about the procedure not being available for this version,
            ' instead of failing later when it is executed.
            If .HasRows = True Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader must be closed before this connection runs another command, because a
            ' SqlConnection without multiple active result sets refuses a second command while a
            ' reader is still open.
            .Close()
        End With
        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        Try
            ' The check command is replaced by one that names the procedure; with
            ' CommandType.StoredProcedure the text is taken as a procedure name, so no EXEC
            ' statement is built.
            ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ExceptionSQL.Message
            ConnessioneSQL.Close()
            Exit Sub
        End Try


        ' @Ritorno starts at 0 and is read back after execution as the outcome code that decides
        ' ErroreFunzione_internal and the final error text.
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output


        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' A Size must be set on a variable-length output parameter or SqlClient rejects the
        ' command; 4000 characters is the largest nvarchar length short of max.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output


        ' From here on the parameters are inputs; each value is set through the collection by
        ' name, which reaches the same object that Add just returned.
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione


        NomeParametroSQL_internal = "@SIDTipoProblema1"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1


        NomeParametroSQL_internal = "@SIDTipoProblema2"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2


        NomeParametroSQL_internal = "@SIDTipoProblema3"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3


        NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1


        NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2


        NomeParametroSQL_internal = "@SIDGruppoSupporto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto


        Try
            ' A failure inside the procedure, such as a raised error or a timeout, lands here:
            ' code 1001 is set and the call exits at once, so StringaDescrizioneErrore35 is never
            ' consulted and the text stays the exception message.
            ComandoSQL.ExecuteNonQuery()
        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ExceptionSQL.Message
        End Try
        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If


        Try
            ' If @Ritorno cannot be read into the field, for example when the procedure leaves it
            ' NULL, the code becomes -1. The message stored here does not last, because the next
            ' block replaces it with the @StringaErrore value, or with an empty string if that
            ' read fails too.
            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
        Catch ExceptionSQL As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ExceptionSQL.Message
        End Try

        Try
            ' This read runs on every path that reaches it, so for codes -1 and -2 the procedure's
            ' own @StringaErrore text is what the caller ends up with.
            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
        Catch ExceptionSQL As Exception
            StringaErrore_internal = ""
        End Try


        ' Positive codes mean success; zero and negative codes mean failure. Example: @Ritorno = 3
        ' leaves ErroreFunzione_internal False, while @Ritorno = 0 or -2 sets it True.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' Codes -1 and -2 keep the text already held; any other code, success or failure, replaces
        ' it with the description StringaDescrizioneErrore35 gives for this procedure and code.
        ' Example: -2 keeps the @StringaErrore text, while 3 discards it in favour of the
        ' looked-up description for 3.
        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If

        'CHIUDE LA CONNESSIONE AL SERVER SQL
        ConnessioneSQL.Close()

    End Sub

    ''' <summary>
    ''' Same path as the method above, but only the first TipoProblema level is sent, together with
    ''' the organisation and the three support keys. SQL Server rejects a call that names a
    ''' parameter the procedure does not declare, so the parameter set here has to follow this
    ''' procedure's own list rather than the first method's.
    ''' </summary>
    Friend Sub SPTipoProblema1RimuoviGruppoSupportoAutorizzatoApprovazione350(ByVal NomeServer As String, _
                                                                              ByVal NomeDataBase As String, _
                                                                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                              ByVal SIDOrganizzazione As System.Guid, _
                                                                               ByVal SIDTipoProblema1 As System.Guid, _
                                                                               ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                                                               ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                                                               ByVal SIDGruppoSupporto As System.Guid)

        ' A different object code selects this procedure's name; the existence check and the
        ' command below both depend on it, as in the first method.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1RimuoviGruppoSupportoAutorizzatoApprovazione).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreConnessione As Boolean
        Try
            ConnessioneSQL.Open()
        Catch ExceptionSQL As Exception
            ErroreConnessione = True
            StringaErrore_internal = ExceptionSQL.Message
        End Try
        If ErroreConnessione = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        ' Same existence check as before: one row from sysobjects means the dbo procedure is
        ' present, no rows ends the call with the version message.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ExceptionSQL.Message
        End Try
        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        With TabellaSQL_internal
            If .HasRows = True Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' Closing the reader here frees the connection for the procedure command that follows.
            .Close()
        End With
        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        Try
            ' The sysobjects command is discarded and replaced by the stored-procedure command on
            ' the same open connection.
            ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ExceptionSQL.Message
            ConnessioneSQL.Close()
            Exit Sub
        End Try


        ' The two output parameters are bound exactly as in the first method, so the result
        ' handling at the end can read them by the same names.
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


        ' Only level one is bound here, unlike the first method, which also sends levels two and
        ' three.
        NomeParametroSQL_internal = "@SIDTipoProblema1"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1


        NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1


        NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2


        NomeParametroSQL_internal = "@SIDGruppoSupporto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto


        Try
            ' An exception from the procedure sets code 1001 and returns with the exception text,
            ' skipping the code-to-text lookup below.
            ComandoSQL.ExecuteNonQuery()
        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ExceptionSQL.Message
        End Try
        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If


        Try
            ' A code that cannot be read becomes -1, and its message is then overwritten by the
            ' @StringaErrore read below.
            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
        Catch ExceptionSQL As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ExceptionSQL.Message
        End Try

        Try
            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
        Catch ExceptionSQL As Exception
            StringaErrore_internal = ""
        End Try


        ' Only a positive @Ritorno clears the error flag; zero counts as failure, like any
        ' negative code.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' Except for -1 and -2, the procedure's own text is dropped for the description looked up
        ' by procedure name and code.
        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If

        'CHIUDE LA CONNESSIONE AL SERVER SQL
        ConnessioneSQL.Close()

    End Sub

    ''' <summary>
    ''' Same path again, sending the first two TipoProblema levels but not the third, so its
    ''' parameter set sits between those of the other two methods.
    ''' </summary>
    Friend Sub SPTipoProblema2RimuoviGruppoSupportoAutorizzatoApprovazione350(ByVal NomeServer As String, _
                                                                              ByVal NomeDataBase As String, _
                                                                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                              ByVal SIDOrganizzazione As System.Guid, _
                                                                               ByVal SIDTipoProblema1 As System.Guid, _
                                                                               ByVal SIDTipoProblema2 As System.Guid, _
                                                                               ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                                                               ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                                                               ByVal SIDGruppoSupporto As System.Guid)

        ' This object code resolves the third procedure name, used both for the sysobjects check
        ' and for the command itself.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2RimuoviGruppoSupportoAutorizzatoApprovazione).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreConnessione As Boolean
        Try
            ConnessioneSQL.Open()
        Catch ExceptionSQL As Exception
            ErroreConnessione = True
            StringaErrore_internal = ExceptionSQL.Message
        End Try
        If ErroreConnessione = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        ' A missing procedure yields no rows here and the call ends with the version message
        ' before any parameters are bound.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ExceptionSQL.Message
        End Try
        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        With TabellaSQL_internal
            If .HasRows = True Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader is closed before the connection is reused for the procedure command.
            .Close()
        End With
        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        Try
            ' Building the command sits inside Try so any failure still closes the connection and
            ' leaves the error in the shared fields.
            ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ExceptionSQL.Message
            ConnessioneSQL.Close()
            Exit Sub
        End Try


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


        NomeParametroSQL_internal = "@SIDTipoProblema1"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1


        ' Level two is sent here in addition to level one; level three is not.
        NomeParametroSQL_internal = "@SIDTipoProblema2"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2


        NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1


        NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2


        NomeParametroSQL_internal = "@SIDGruppoSupporto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto


        Try
            ' A failing execution sets code 1001, keeps the exception message and returns with the
            ' connection closed.
            ComandoSQL.ExecuteNonQuery()
        Catch ExceptionSQL As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ExceptionSQL.Message
        End Try
        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If


        Try
            ' Reading the returned code falls back to -1 on failure, which keeps the
            ' @StringaErrore text below from being replaced by a looked-up description.
            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
        Catch ExceptionSQL As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ExceptionSQL.Message
        End Try

        Try
            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
        Catch ExceptionSQL As Exception
            StringaErrore_internal = ""
        End Try


        ' Success requires a positive code; for example @Ritorno = 1 clears the flag and @Ritorno
        ' = 0 sets it.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' For any code other than -1 and -2, the final text comes from StringaDescrizioneErrore35
        ' for this procedure name and code.
        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If

        'CHIUDE LA CONNESSIONE AL SERVER SQL
        ConnessioneSQL.Close()

    End Sub


End Class

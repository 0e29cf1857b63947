' Runs three SQL Server stored procedures for SP35, one per method, and each method follows the
' same fixed sequence. A method looks up the procedure name in Schema_internal by its
' CodiceOggetto35 code. It opens a connection built by StringaConnessione, checks through
' Sysobjects that the procedure exists under dbo, and then calls it with two output parameters,
' @Ritorno and @StringaErrore, followed by the inputs. Nothing is returned: the outcome is left in
' the shared fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal,
' which each call resets or overwrites, so a caller must read them after one call and before the
' next.
Imports System.Data.SqlClient

Partial Public Class SP35

    '-------------------------------------------------------------------------------  
    Friend Sub SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoDisapprovazione350( _
        ByVal NomeServer As String, _
         ByVal NomeDataBase As String, _
         ByVal SwTestaDirittiEsecuzione As Boolean, _
ByVal SIDOrganizzazione As System.Guid, _
ByVal TipoProblema1 As System.Guid, _
ByVal TipoProblema2 As System.Guid, _
ByVal TipoSoluzione1 As System.Guid, _
ByVal TipoSoluzione2 As System.Guid, _
ByVal TipoSoluzione3 As System.Guid)

        ' The name found here is used twice: bracketed under dbo for the existence check, and bare
        ' as the command text of the call. Both uses therefore depend on this one lookup of the
        ' procedure registered for SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoDisapprovazione.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoDisapprovazione).NomeOggetto

        ' Clears the result of any earlier call. StringaErrore_internal is not cleared, but every
        ' path below assigns it before the method returns.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' One connection serves both the existence query and the procedure call. It is closed only
        ' inside the branch where Open succeeded, because a failed Open leaves nothing open.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ErroreConnessione As Boolean
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ' A failed Open sets only this local flag. ErroreFunzione_internal is raised in the
            ' final Else, NumeroErrore_internal stays 0, and the exception text is the reported
            ' message.
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreConnessione Then

            ' object_id returns NULL for a name that does not exist, so this query yields no rows
            ' when the procedure is absent. The method then reports an unavailable procedure
            ' instead of letting the call itself fail with a SQL error.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The name is passed as a parameter, wrapped in brackets and qualified with dbo, so
            ' only that schema is searched; for example, a name X is checked as [dbo].[X].
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                ' The reader is kept in the shared field TabellaSQL_internal. If the query throws,
                ' the field is not assigned here and the check below is skipped.
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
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
                        ' Missing procedure: the error flag is set with the resource text
                        ' My.Resources.Procedura_non_disponibile_per_questa_versione, and
                        ' NumeroErrore_internal stays 0.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection can run another
                    ' command. Left open, it would make ExecuteNonQuery below fail unless the
                    ' connection allowed multiple active result sets.
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then


                Try
                    ' The command variable is reused for the call. With CommandType
                    ' StoredProcedure, the text is the bare procedure name, without the [dbo]
                    ' prefix used in the check.
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' The two output parameters are added before the inputs. With CommandType
                    ' StoredProcedure, SqlClient matches parameters to the procedure by name, so
                    ' every name below must match the procedure's declaration exactly.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0

                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size, or SqlClient
                    ' rejects the command when it executes. At 4000 characters, a longer message
                    ' from the procedure is cut off.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""

                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' Each input is created through the shared ParametroSQL_internal field and
                    ' then given its value by looking it up by name in the collection. Both refer
                    ' to the same parameter object that Add returned.
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione 'SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema1 'SIDTipoProblema1

                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema2 'SIDTipoProblema2

                    NomeParametroSQL_internal = "@SIDTipoSoluzione1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione1 'SIDTipoSoluzione1

                    NomeParametroSQL_internal = "@SIDTipoSoluzione2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione2 'SIDTipoSoluzione2

                    NomeParametroSQL_internal = "@SIDTipoSoluzione3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione3 'SIDTipoSoluzione3

                    Try
                        ' Any exception from the call, such as a SQL error raised inside the
                        ' procedure or a timeout, sets code 1001 and keeps the exception message.
                        ' The output-reading block is then skipped, so that text is never replaced
                        ' by a code description.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        Try
                            ' A NULL @Ritorno comes back as DBNull, which CInt cannot convert, so
                            ' the code becomes -1 with the cast message.
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            ' This read replaces whatever text the previous Try stored, including
                            ' the cast message that came with -1. A NULL @StringaErrore also fails
                            ' CStr and leaves an empty string.
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try


                        ' Only a positive return code counts as success. For example, @Ritorno 3
                        ' clears the error flag, while 0 or any negative value, including the -1
                        ' from a failed read, sets it.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If


                        ' Not binds looser than =, so this test means neither -1 nor -2. For those
                        ' two codes the procedure's own text is kept. For every other code,
                        ' success included, the text becomes the description
                        ' StringaDescrizioneErrore35 returns for this procedure name and the code
                        ' cast to CodiciErrore35; for example, @Ritorno 3 is described as
                        ' CodiciErrore35 value 3.
                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If

                    End If
                End If
            End If
            ' Reached after a successful Open whichever caught step failed later, so none of the
            ' handled errors above leave the connection open.
            ConnessioneSQL.Close()
        Else
            ' Only a failed Open arrives here, and StringaErrore_internal already holds its
            ' exception message.
            ErroreFunzione_internal = True
        End If


    End Sub
    '-------------------------------------------------------------------------------  
    Friend Sub SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoDisapprovazione350( _
        ByVal NomeServer As String, _
         ByVal NomeDataBase As String, _
         ByVal SwTestaDirittiEsecuzione As Boolean, _
ByVal SIDOrganizzazione As System.Guid, _
ByVal TipoProblema1 As System.Guid, _
ByVal TipoProblema2 As System.Guid, _
ByVal TipoProblema3 As System.Guid, _
ByVal TipoSoluzione1 As System.Guid, _
ByVal TipoSoluzione2 As System.Guid, _
ByVal TipoSoluzione3 As System.Guid)

        ' Follows the same sequence as the method above with one more problem-type input,
        ' @SIDTipoProblema3, placed between @SIDTipoProblema2 and the solution types. The
        ' procedure is resolved from its own CodiceOggetto35 code, so a missing server object is
        ' reported independently of the other methods.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoDisapprovazione).NomeOggetto

        ' The fields reset here are the same ones the other methods write, so any result left by
        ' an earlier call of any method is discarded at this point.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ErroreConnessione As Boolean
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ' As in every method, a connection failure leaves NumeroErrore_internal at 0 and sets
            ' ErroreFunzione_internal only in the closing Else.
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreConnessione Then

            ' The existence check is repeated for this procedure. If no dbo object matches, the
            ' call is skipped and the unavailable-procedure resource text becomes the result.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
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
                    ' Closing the reader here frees the connection for the procedure call that
                    ' follows.
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then


                Try
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0

                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Size 4000 is required here for the same reason as in the method above;
                    ' without it the nvarchar output is rejected when the command runs.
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
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione 'SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema1 'SIDTipoProblema1

                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema2 'SIDTipoProblema2

                    ' This is the only parameter this method adds over the method above, and the
                    ' procedure must declare it under exactly this name, since matching is by
                    ' name.
                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema3 'SIDTipoProblema3

                    NomeParametroSQL_internal = "@SIDTipoSoluzione1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione1 'SIDTipoSoluzione1

                    NomeParametroSQL_internal = "@SIDTipoSoluzione2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione2 'SIDTipoSoluzione2

                    NomeParametroSQL_internal = "@SIDTipoSoluzione3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione3 'SIDTipoSoluzione3

                    Try
                        ' An exception here again sets 1001 together with the error flag, so the
                        ' outputs are not read and the exception text stays as the message.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        Try
                            ' If the procedure leaves @Ritorno NULL, the conversion fails and the
                            ' code is -1.
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try


                        ' A zero code is a failure here too: @Ritorno 0 gives
                        ' ErroreFunzione_internal True and a message looked up for code 0.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If


                        ' Codes -1 and -2 keep the raw procedure text. A -1 produced by the failed
                        ' conversion above also lands here and keeps whatever @StringaErrore held,
                        ' or an empty string.
                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If

                    End If
                End If
            End If
            ' Closed on every path where Open succeeded, whatever the outcome of the call.
            ConnessioneSQL.Close()
        Else
            ErroreFunzione_internal = True
        End If


    End Sub
    '-------------------------------------------------------------------------------

    Friend Sub SPTipoProblema1AggiungiServizioEnterpriseAutorizzato350( _
        ByVal NomeServer As String, _
         ByVal NomeDataBase As String, _
         ByVal SwTestaDirittiEsecuzione As Boolean, _
         ByVal SIDOrganizzazione As System.Guid, _
      ByVal TipoProblema1 As System.Guid, _
       ByVal ServizioEnterprise As System.Guid)

        ' Calls the procedure registered for SPTipoProblema1AggiungiServizioEnterpriseAutorizzato
        ' with the organization, a first-level problem type and an enterprise service identifier.
        ' Connection, existence check, output parameters and result handling are identical to the
        ' two methods above.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1AggiungiServizioEnterpriseAutorizzato).NomeOggetto

        ' Reset so that a failure left by an earlier call of any method in this class cannot
        ' appear as this call's result.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ErroreConnessione As Boolean
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreConnessione Then

            ' Without a matching dbo object the unavailable-procedure text is reported and no call
            ' is made.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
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
                    ' The reader is released so the connection can run the procedure call.
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then

                Try
                    ' The bare name becomes the command text, paired with the StoredProcedure
                    ' command type set next.
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' @Ritorno is the output code that decides success below: any positive value
                    ' means success.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0

                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The same 4000-character limit applies, so longer procedure messages are
                    ' truncated.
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
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione 'SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema1 'SIDTipoProblema1

                    ' The server-side name carries the SID prefix, while the argument does not;
                    ' the prefixed name is the one the procedure must declare.
                    NomeParametroSQL_internal = "@SIDServizioEnterprise"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ServizioEnterprise 'SIDServizioEnterprise

                    Try
                        ' On an exception, code 1001 and its message are final for this call,
                        ' because the output reads below are skipped.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        Try
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            ' Overwrites any cast message from the previous read. A NULL value
                            ' falls back to an empty string.
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try


                        ' For example, @Ritorno 1 means success, and 0 or a negative value means
                        ' failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If


                        ' Every code except -1 and -2 is translated through
                        ' StringaDescrizioneErrore35 for this procedure name, replacing the text
                        ' read from @StringaErrore.
                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If

                    End If
                End If
            End If
            ' The connection is closed here whichever caught step failed after Open.
            ConnessioneSQL.Close()
        Else
            ' Only a failed Open reaches this branch, with its exception text already stored in
            ' StringaErrore_internal.
            ErroreFunzione_internal = True
        End If


    End Sub
    '-------------------------------------------------------------------------------

End Class

' Runs one stored procedure that takes a main call and a dependent call, each given as a type
' GUID, reference year and number, plus an organization GUID, a rights-check flag, a work-info
' text and a public flag. It has two entry points: the first waits on an asynchronous execution
' with a time limit, and the second blocks until the procedure ends. They resolve different object
' codes, so each runs its own procedure. Both follow the same path: look up the procedure name,
' open a connection, confirm in sysobjects that the procedure exists under dbo, bind two output
' and ten input parameters, execute, then map the return code. Results are not returned but
' written to ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal. The SQL
' text, reader and parameter fields are shared as well, so calls on one instance must not overlap
' and callers read the error fields right after each call.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Partial Public Class SP35




    ''' <summary>
    ''' Asynchronous entry point. It checks that the procedure exists and binds the parameters the
    ''' same way as the blocking method, but it waits on BeginExecuteNonQuery through the SP helper,
    ''' so a slow procedure is cancelled instead of holding the caller.
    ''' </summary>
    Friend Sub SPChiamataRimuoviChiamataDipendente350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal ChiamataPrincipaleSIDTipoChiamata As System.Data.SqlTypes.SqlGuid, ByVal ChiamataPrincipaleAnnoRiferimento As Short, ByVal ChiamataPrincipaleNumeroChiamata As Integer, ByVal ChiamataDipendenteSIDTipoChiamata As System.Data.SqlTypes.SqlGuid, ByVal ChiamataDipendenteAnnoRiferimento As Short, ByVal ChiamataDipendenteNumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        Dim AsyncResult As IAsyncResult
        ' This helper is used only to wait on the pending execution and to cancel it on timeout;
        ' it gets the connection timeout when it is built.
        Dim SPNetwork As New SP(ConnectionTimeOut_internal)

        ' Only the two error fields are reset here. StringaErrore_internal keeps its old text
        ' until a later step assigns it, and every path below does assign it.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataRimuoviChiamataDipendente).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The asynchronous connection string is used here, while the blocking method uses
        ' StringaConnessione; the Begin/End execution below runs over this connection.
        Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ' On an open failure NumeroErrore_internal stays 0, the message is the exception text,
            ' and ErroreFunzione_internal is set in the outer Else branch.
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreConnessione = False Then
            '--- apro il comando
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' The name is bound as a parameter and wrapped as [dbo].[name], so object_id resolves
            ' it in the dbo schema. A missing procedure yields NULL and therefore no rows.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                ' No row means the database lacks this procedure, and this is reported with the
                ' resource message instead of letting the stored procedure call fail later.
                If TabellaSQL_internal.HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the next command runs on the same connection.
                ' SqlClient refuses a second command while a reader is open unless multiple active
                ' result sets are enabled.
                TabellaSQL_internal.Close()
            End If

            '--- apro successivamente la store dichiarandola propriamente
            If ErroreFunzione_internal = False Then
                Try
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    ' The outputs are bound first. @Ritorno carries the procedure's status code
                    ' and @StringaErrore its message, and both are read after execution.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An output NVarChar needs an explicit Size. With Value "" the inferred size
                    ' would be zero, and the parameter could not receive any text.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Parameters.Item looks up the parameter that was just added, so this sets the
                    ' value on the same object held in ParametroSQL_internal.
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione


                    NomeParametroSQL_internal = "@ChiamataPrincipaleSIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' SqlGuid is accepted directly as a value, and SqlGuid.Null is sent to the
                    ' procedure as NULL.
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = ChiamataPrincipaleSIDTipoChiamata

                    NomeParametroSQL_internal = "@ChiamataPrincipaleAnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Short maps to SmallInt and Integer to Int, so the year and number keep their
                    ' widths on the server.
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = ChiamataPrincipaleAnnoRiferimento

                    NomeParametroSQL_internal = "@ChiamataPrincipaleNumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = ChiamataPrincipaleNumeroChiamata

                    NomeParametroSQL_internal = "@ChiamataDipendenteSIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = ChiamataDipendenteSIDTipoChiamata

                    NomeParametroSQL_internal = "@ChiamataDipendenteAnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = ChiamataDipendenteAnnoRiferimento

                    NomeParametroSQL_internal = "@ChiamataDipendenteNumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = ChiamataDipendenteNumeroChiamata

                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' No Size is set, so SqlClient infers the length from the text passed in.
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' Failing to start the execution is recorded as 1001. Because that number
                        ' is positive yet still an error, callers must test
                        ' ErroreFunzione_internal and not the sign of the number.
                        AsyncResult = Comando.BeginExecuteNonQuery
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        ' A False result is taken as a timeout. The call is then cancelled
                        ' and the output parameters are not read.
                        If (SPNetwork.AttendiRitardoQueryAsincrona(AsyncResult,
                                                                   AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) = True) Then
                            Try
                                ' EndExecuteNonQuery completes the call and raises any server
                                ' error from the procedure, and only after it are the output
                                ' parameters filled.
                                Comando.EndExecuteNonQuery(AsyncResult)
                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try
                            If ErroreFunzione_internal = False Then
                                '--- recupera i valori di uscita
                                Try
                                    ' If @Ritorno cannot be converted to Integer, for example when
                                    ' the procedure left it NULL, the code becomes -1 and the
                                    ' exception text becomes the message.
                                    NumeroErrore_internal = Comando.Parameters.Item("@Ritorno").Value
                                Catch ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = ex.Message
                                End Try
                                Try
                                    ' Whatever this read yields replaces the message set by the
                                    ' @Ritorno read, and the fallback on failure is the empty
                                    ' string.
                                    StringaErrore_internal = Comando.Parameters.Item("@StringaErrore").Value
                                Catch ex As Exception
                                    StringaErrore_internal = ""
                                End Try

                                ' A positive code means success. For example, 5 succeeds with the
                                ' procedure's text kept, while 0 or -3 is an error whose message
                                ' is rebuilt from the procedure name and code.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    ' The codes -1 and -2 keep the message as it stands, either
                                    ' the procedure's @StringaErrore or the conversion error,
                                    ' instead of the catalogue description.
                                    If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If
                                End If
                            End If
                        Else
                            ' EndExecuteNonQuery is never called on this branch. The pending
                            ' command goes to the helper's cancel routine, and the failure is
                            ' recorded as -1002 with the time-limit resource message.
                            SPNetwork.AnnullaQueryAsincrona(Comando, AsyncResult)
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If

                    End If
                End If
            End If

            ' This is reached after every outcome once the connection has opened, including the
            ' missing-procedure, failed-start and timeout cases.
            Connessione.Close()

        Else
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Blocking entry point. It follows the same sequence as the asynchronous one but calls
    ''' ExecuteNonQuery directly and has no time limit of its own, and it resolves a different
    ''' object code, so it runs another procedure.
    ''' </summary>
    Friend Sub SPChiamataRimuoviChiamataMiaDipendente350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal ChiamataPrincipaleSIDTipoChiamata As System.Data.SqlTypes.SqlGuid, ByVal ChiamataPrincipaleAnnoRiferimento As Short, ByVal ChiamataPrincipaleNumeroChiamata As Integer, ByVal ChiamataDipendenteSIDTipoChiamata As System.Data.SqlTypes.SqlGuid, ByVal ChiamataDipendenteAnnoRiferimento As Short, ByVal ChiamataDipendenteNumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataRimuoviChiamataMiaDipendente).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The ordinary connection string is enough here because no Begin/End execution is used.
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreConnessione = False Then
            '--- apro il comando
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' This check is the same as in the asynchronous method: a missing dbo procedure yields
            ' no rows, and the resource message is reported.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                If TabellaSQL_internal.HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed before the stored procedure command reuses this connection.
                TabellaSQL_internal.Close()
            End If

            '--- apro successivamente la store dichiarandola propriamente
            If ErroreFunzione_internal = False Then
                Try
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Size 4000 lets the procedure's output message come back, because the empty
                    ' initial value alone would give a zero size.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione


                    NomeParametroSQL_internal = "@ChiamataPrincipaleSIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = ChiamataPrincipaleSIDTipoChiamata

                    NomeParametroSQL_internal = "@ChiamataPrincipaleAnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = ChiamataPrincipaleAnnoRiferimento

                    NomeParametroSQL_internal = "@ChiamataPrincipaleNumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = ChiamataPrincipaleNumeroChiamata

                    NomeParametroSQL_internal = "@ChiamataDipendenteSIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = ChiamataDipendenteSIDTipoChiamata

                    NomeParametroSQL_internal = "@ChiamataDipendenteAnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = ChiamataDipendenteAnnoRiferimento

                    NomeParametroSQL_internal = "@ChiamataDipendenteNumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = ChiamataDipendenteNumeroChiamata

                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' An exception here, including a server error raised by the procedure,
                        ' leaves NumeroErrore_internal at 1001, and the output parameters are not
                        ' read.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        '--- recupera i valori di uscita
                        Try
                            ' On a failed conversion the code becomes -1. The exception text set
                            ' on the next line is then replaced by the @StringaErrore read that
                            ' follows.
                            NumeroErrore_internal = Comando.Parameters.Item("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = Comando.Parameters.Item("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' As in the asynchronous method, only a code greater than zero clears
                        ' ErroreFunzione_internal.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' This lookup is outside the If/Else above, so it runs for positive codes
                        ' as well. For example, a return of 4 succeeds, but its message is
                        ' replaced by the description for this procedure name and code 4.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If
                End If
            End If

            ' The connection is closed on every path that opened it, whatever the procedure
            ' returned.
            Connessione.Close()

        Else
            ErroreFunzione_internal = True
        End If
    End Sub


End Class

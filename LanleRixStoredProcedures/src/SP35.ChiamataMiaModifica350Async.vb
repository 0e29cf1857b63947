' Runs one stored procedure asynchronously and records its outcome in the class's shared fields
' instead of returning it. The connection is opened first, and a sysobjects lookup then confirms
' that the procedure exists in the dbo schema. Only then is the command built with its parameters
' and started with BeginExecuteNonQuery. SP.AttendiRitardoQueryAsincrona either lets
' EndExecuteNonQuery complete the call or sends the query to AnnullaQueryAsincrona. Each step runs
' only while ErroreFunzione_internal is still False. Callers read ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal afterwards, so a second call overwrites the
' first call's result.
Imports System.Data.SqlClient

Partial Public Class SP35

    ''' <summary>
    ''' Each argument after SwTestaDirittiEsecuzione is bound to the procedure parameter of the same
    ''' name with an @ prefix. The outcome is left in ErroreFunzione_internal, NumeroErrore_internal
    ''' and StringaErrore_internal, where a positive NumeroErrore_internal with the flag False means
    ''' success.
    ''' </summary>
    Friend Sub SPChiamataMiaModifica350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOggetto As Guid, ByVal SIDPostazioneContatto As Guid, ByVal NomeContattoAlternativo As String, ByVal TelefonoContattoAlternativo As String, ByVal EMailContattoAlternativo As String, ByVal IndirizzoContattoAlternativo As String, ByVal NoteContattoAlternativo As String, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal TitoloProblema As String, ByVal NoteProblema As String, ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid, ByVal SIDPriorità As Guid, ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As DateTime, ByVal PercentualeCompletamento As Decimal, ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid, ByVal SIDFlag1 As Guid, ByVal NoteFlag1 As String, ByVal SIDFlag2 As Guid, ByVal NoteFlag2 As String, ByVal SIDFlag3 As Guid, ByVal NoteFlag3 As String, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        ' Kept apart from ErroreFunzione_internal so that the final Else can tell a failed Open
        ' from a failure in a later step.
        Dim ErroreConnessione As Boolean = False
        ' Stays Nothing unless BeginExecuteNonQuery succeeds, and it is read only on that path.
        Dim RisultatoAsincrono As IAsyncResult = Nothing
        Dim ProceduraSP As New SP(ConnectionTimeOut_internal)

        ' The name found here serves three purposes: it is the object looked up in sysobjects, it
        ' is the stored procedure command text, and it is the key for the error description at the
        ' end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaModifica).NomeOggetto
        ' The result fields belong to the class and still hold the previous call's values, so they
        ' are reset before any step can fail.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try
            ' A failed Open only records the message here. The error flag is set in the Else
            ' branch at the bottom, and NumeroErrore_internal stays 0 in that case.
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreConnessione Then
            ' Checking for the procedure first lets a database that lacks it return the resource
            ' message "Procedura_non_disponibile_per_questa_versione" instead of a SQL exception
            ' from the call itself.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' The name is wrapped as [dbo].[name] so that object_id resolves it in the dbo schema.
            ' For example, the value "X" becomes "[dbo].[X]".
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                ' If the query fails here, the reader is never assigned, and the With block below
                ' is skipped because the error flag is already set.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' At most one row can match an object_id, so HasRows alone decides whether the
                    ' procedure exists.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the next command runs on the same connection,
                    ' because a connection without multiple active result sets allows only one
                    ' open reader.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' The Comando variable is reused. The lookup command is dropped, and the
                    ' procedure name becomes the command text, interpreted as a stored procedure.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    ' @Ritorno is the procedure's result code and is read after completion. It
                    ' starts at 0, so a missing assignment inside the procedure counts as an error
                    ' at the final check.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' An output NVarChar needs an explicit Size for SqlClient to hold the returned
                    ' text. 4000 is the largest non-max NVarChar length.
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' From here on, the parameters are input parameters, which is the default
                    ' Direction. The explicit Input setting on @AnnoRiferimento and
                    ' @NumeroChiamata has the same effect as leaving it out.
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

                    ' AnnoRiferimento and NumeroChiamata together identify the call record that
                    ' the procedure modifies.
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@TipoOggetto"
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The enum value is converted to Byte to match TinyInt, so its underlying
                    ' value must lie between 0 and 255. A larger value raises an exception here,
                    ' outside any Try.
                    Comando.Parameters(NomeParametroSQL_internal).Value = CByte(TipoOggetto)

                    NomeParametroSQL_internal = "@SIDOggetto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOggetto

                    NomeParametroSQL_internal = "@SIDPostazioneContatto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDPostazioneContatto

                    ' Guid and string arguments are assigned exactly as received. No conversion to
                    ' DBNull takes place here.
                    NomeParametroSQL_internal = "@NomeContattoAlternativo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NomeContattoAlternativo

                    NomeParametroSQL_internal = "@TelefonoContattoAlternativo"
                    ' Telephone and e-mail are sent as non-Unicode VarChar, while the other text
                    ' fields use NVarChar.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TelefonoContattoAlternativo

                    NomeParametroSQL_internal = "@EMailContattoAlternativo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = EMailContattoAlternativo

                    NomeParametroSQL_internal = "@IndirizzoContattoAlternativo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = IndirizzoContattoAlternativo

                    NomeParametroSQL_internal = "@NoteContattoAlternativo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteContattoAlternativo

                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

                    NomeParametroSQL_internal = "@TitoloProblema"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TitoloProblema

                    NomeParametroSQL_internal = "@NoteProblema"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteProblema

                    NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDFornitoreSupporto

                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDContratto

                    NomeParametroSQL_internal = "@SIDCopertura"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDCopertura

                    NomeParametroSQL_internal = "@SIDPriorità"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDPriorità

                    NomeParametroSQL_internal = "@CodiceChiamataEsterna"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = CodiceChiamataEsterna

                    ' SqlDbType.DateTime accepts dates only from the year 1753 onward. A value
                    ' such as DateTime.MinValue is rejected when the command executes, which lands
                    ' in the 1001 error path.
                    NomeParametroSQL_internal = "@DataScadenzaAttività"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = DataScadenzaAttività

                    NomeParametroSQL_internal = "@PercentualeCompletamento"
                    ' No Precision or Scale is set, so the provider takes them from the Decimal
                    ' value passed in.
                    TipoParametroSQL_internal = SqlDbType.Decimal
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = PercentualeCompletamento

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    NomeParametroSQL_internal = "@SIDFlag1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag1

                    NomeParametroSQL_internal = "@NoteFlag1"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteFlag1

                    NomeParametroSQL_internal = "@SIDFlag2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag2

                    NomeParametroSQL_internal = "@NoteFlag2"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteFlag2

                    NomeParametroSQL_internal = "@SIDFlag3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag3

                    NomeParametroSQL_internal = "@NoteFlag3"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteFlag3

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    ' @SwPublic is the last parameter added. The procedure matches parameters by
                    ' name, so the order of the Add calls does not affect binding.
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' Only starts the execution. Failures at this point, such as invalid
                        ' parameter values, are recorded as error 1001 with the exception text.
                        RisultatoAsincrono = Comando.BeginExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        ' The timeout is converted to Short, so AsyncQueryTimeOut_internal must
                        ' stay within -32768 to 32767. A True result leads to EndExecuteNonQuery,
                        ' and a False result leads to the cancellation branch below.
                        If ProceduraSP.AttendiRitardoQueryAsincrona(RisultatoAsincrono, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) Then
                            Try
                                ' EndExecuteNonQuery rethrows errors raised by the server during
                                ' execution. These use the same code, 1001, as failures to start.
                                Comando.EndExecuteNonQuery(RisultatoAsincrono)
                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try

                            If Not ErroreFunzione_internal Then
                                Try
                                    ' Output parameter values become available only after
                                    ' EndExecuteNonQuery returns. That is why @Ritorno and
                                    ' @StringaErrore are read here rather than after
                                    ' BeginExecuteNonQuery.
                                    NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                                Catch ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = ex.Message
                                End Try
                                Try
                                    ' The procedure's own message replaces any earlier text. A
                                    ' value that CStr cannot convert leaves an empty string.
                                    StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                                Catch ex As Exception
                                    StringaErrore_internal = ""
                                End Try

                                ' A positive code means success. For example, @Ritorno = 5 gives
                                ' ErroreFunzione_internal False with NumeroErrore_internal 5,
                                ' while 0 or any negative value is treated as an error.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    ' For -1 and -2, the text already in StringaErrore_internal is
                                    ' kept. Any other non-positive code, such as 0 or -3, is cast
                                    ' to CodiciErrore35 and turned into a description tied to this
                                    ' procedure name.
                                    If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                    End If
                                End If
                            End If
                        Else
                            ' When the wait returns False, the pending query goes to
                            ' AnnullaQueryAsincrona and the call reports -1002 with the timeout
                            ' message.
                            ProceduraSP.AnnullaQueryAsincrona(Comando, RisultatoAsincrono)
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If

            ' Reached on every path where Open succeeded, including failed lookups, failed
            ' executions and timeouts, so the connection opened above is closed before returning.
            Connessione.Close()
        Else
            ' The message from the failed Open was stored earlier. Only the flag is set here, and
            ' NumeroErrore_internal keeps its reset value of 0.
            ErroreFunzione_internal = True
        End If
    End Sub
End Class

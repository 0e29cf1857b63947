' Creates a support ticket for a hardware object by running a stored procedure asynchronously, and
' leaves the outcome in the class's _internal fields instead of returning a value. The single
' method first resolves the procedure name and opens a connection. It then checks that the
' procedure exists under dbo and binds every ticket field as a named parameter. Next it starts the
' call and waits through the SP helper, cancelling the call if the wait does not report
' completion. Afterwards it reads the return code, the message, the ticket year and the ticket
' number, and builds either a success text or a mapped error description. Because all results go
' into shared instance fields, concurrent calls on one instance would overwrite each other's
' results.
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Xml.Linq
Imports System.Security.Cryptography
Imports System.Net.Mail

Partial Public Class SP35

#Region " Proprieta' private e pubbliche "

#Region " Configurazione SQL "

    ' Funzionamento procedura

    ' Chiamate alle stored procedure

#End Region

#End Region

#Region " Stored procedure chiamate "

    ''' <summary>
    ''' Each argument maps to a stored procedure parameter of the same name. On success,
    ''' AnnoRiferimento_internal and NumeroChiamata_internal are also filled, besides the error
    ''' flag, number and message. Exceptions raised outside the inner Catch blocks propagate to the
    ''' caller instead of being turned into these fields.
    ''' </summary>
    Friend Sub SPCreateATicketOnHardwareObjectsInWorkstationsIAssist350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOggetto As Guid, ByVal SIDPostazioneContatto As Guid, ByVal NomeContattoAlternativo As String, ByVal TelefonoContattoAlternativo As String, ByVal EMailContattoAlternativo As String, ByVal IndirizzoContattoAlternativo As String, ByVal NoteContattoAlternativo As String, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal TitoloProblema As String, ByVal NoteProblema As String, ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid, ByVal SIDPriorità As Guid, ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As DateTime, ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid, ByVal SIDFlag1 As Guid, ByVal NoteFlag1 As String, ByVal SIDFlag2 As Guid, ByVal NoteFlag2 As String, ByVal SIDFlag3 As Guid, ByVal NoteFlag3 As String, ByVal XMLCondivisioni As XElement, ByVal XMLDocumenti As XElement)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        ' SwErrore records only a failure to open the connection; every later failure goes through
        ' ErroreFunzione_internal instead.
        Dim SwErrore As Boolean = False
        Dim RisultatoAsincrono As IAsyncResult = Nothing
        ' The helper gets the connection timeout. It is used later both to wait for the
        ' asynchronous call and to cancel it.
        Dim ProceduraSP As New SP(ConnectionTimeOut_internal)

        ' The procedure name is resolved from the schema table by code and kept in
        ' NomeComando_internal, because the existence check, the command itself and the
        ' error-description lookup all use it. The error state is reset first, so a result left by
        ' an earlier call on this instance cannot leak into this one.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCreateATicketOnHardwareObjectsInWorkstationsIAssist).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection string comes from StringaConnessioneAsincrona, built from the server and
        ' database names. If Open fails, the exception text is kept and all database work is
        ' skipped.
        Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            StringaErrore_internal = ex.Message
        End Try

        If Not SwErrore Then
            ' This Try has only a Finally, so once the connection is open it is closed on every
            ' path, including exceptions that escape to the caller.
            Try
            ' Looks the procedure up in the catalog before calling it, so a database without it
            ' yields a readable message instead of a SQL error. The name is passed as a parameter,
            ' and object_id resolves it under the dbo schema in bracketed form.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            ' When ExecuteReader itself throws, its exception text is kept and everything after
            ' the existence check is skipped.
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Any row means the object exists. No rows means this database lacks the
                    ' procedure, which is reported with the version-unavailable resource text.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, since a connection carries only one open reader unless multiple
                    ' active result sets are enabled.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' With CommandType.StoredProcedure, SqlClient binds parameters by name, so
                    ' each name added below must match the procedure's declaration, while their
                    ' order does not matter.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    ' @Ritorno is an output parameter filled by the procedure itself, not the SQL
                    ' return value; its number later decides success or failure.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' Variable-length output parameters need an explicit Size or SqlClient rejects
                    ' the command. 4000 is the largest length for a non-MAX nvarchar.
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The Boolean goes straight into the Bit parameter: True is sent as 1 and
                    ' False as 0.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    ' These two outputs carry the year and number assigned to the new ticket. They
                    ' are read only when @Ritorno comes back positive.
                    NomeParametroSQL_internal = "@O_AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@O_NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@TipoOggetto"
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' TinyInt holds 0 to 255. An enum value outside that range makes CByte throw
                    ' OverflowException, and this line is outside any Catch.
                    Comando.Parameters(NomeParametroSQL_internal).Value = CByte(TipoOggetto)

                    NomeParametroSQL_internal = "@SIDOggetto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOggetto

                    NomeParametroSQL_internal = "@SIDPostazioneContatto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDPostazioneContatto

                    ' String inputs are added without a Size, so SqlClient sizes each one from the
                    ' value passed. Telephone and e-mail go as non-Unicode VarChar, the other
                    ' texts as NVarChar.
                    NomeParametroSQL_internal = "@NomeContattoAlternativo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NomeContattoAlternativo

                    NomeParametroSQL_internal = "@TelefonoContattoAlternativo"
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

                    ' SQL datetime has a narrower range than .NET DateTime, so a value such as
                    ' DateTime.MinValue is rejected when the command is sent.
                    NomeParametroSQL_internal = "@DataScadenzaAttività"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = DataScadenzaAttività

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

                    NomeParametroSQL_internal = "@XMLCondivisioni"
                    TipoParametroSQL_internal = SqlDbType.Xml
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Both XML arguments must not be Nothing. ToString on Nothing throws out of the method,
                    ' after the Finally below has closed the connection.
                    Comando.Parameters(NomeParametroSQL_internal).Value = XMLCondivisioni.ToString()

                    NomeParametroSQL_internal = "@XMLDocumenti"
                    TipoParametroSQL_internal = SqlDbType.Xml
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = XMLDocumenti.ToString()

                    Try
                        ' BeginExecuteNonQuery returns at once with an IAsyncResult, and a failure
                        ' to start is recorded as 1001. 1001 is positive even though it marks a
                        ' failure, so it is the error flag, not the sign of NumeroErrore_internal,
                        ' that tells callers the call failed.
                        RisultatoAsincrono = Comando.BeginExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        ' CShort accepts at most 32767, so a larger AsyncQueryTimeOut_internal
                        ' throws OverflowException here. If the wait does not report completion,
                        ' the call is cancelled and reported as timed out with -1002.
                        If ProceduraSP.AttendiRitardoQueryAsincrona(RisultatoAsincrono, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) Then
                            Try
                                ' EndExecuteNonQuery is where errors raised inside the procedure
                                ' surface as exceptions. Only after it returns are the output
                                ' parameter values available.
                                Comando.EndExecuteNonQuery(RisultatoAsincrono)
                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try

                            If Not ErroreFunzione_internal Then
                                Try
                                    ' A DBNull in @StringaErrore makes CStr throw, which is turned
                                    ' into an empty message rather than an error.
                                    StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                                Catch ex As Exception
                                    StringaErrore_internal = ""
                                End Try
                                Try
                                    ' If @Ritorno cannot be converted, -1 is forced and the
                                    ' exception text replaces the message; the error mapping below
                                    ' then leaves -1 alone.
                                    NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                                Catch ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = ex.Message
                                End Try

                                ' Any positive return code is success, while zero and negatives
                                ' are failures. For example, 1 and 20 both clear the flag, while 0
                                ' or -5 set it.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                End If

                                If NumeroErrore_internal > 0 Then
                                    Try
                                        ' A DBNull output makes the conversion throw. In that case
                                        ' the year and number fall back to the values of
                                        ' AnnoRiferimento and NumeroChiamata.
                                        AnnoRiferimento_internal = CInt(Comando.Parameters("@O_AnnoRiferimento").Value)
                                    Catch ex As Exception
                                        AnnoRiferimento_internal = AnnoRiferimento
                                    End Try
                                    Try
                                        NumeroChiamata_internal = CLng(Comando.Parameters("@O_NumeroChiamata").Value)
                                    Catch ex As Exception
                                        NumeroChiamata_internal = NumeroChiamata
                                    End Try
                                    ' The success text joins the call-type code, ticket number and
                                    ' year with hyphens: code X, number 42 and year value Y give
                                    ' "X-42-Y." Code 20 is still a success, but it appends the
                                    ' notice that at least one e-mail send failed. The call-type
                                    ' code is fetched with its own server, database and timeout
                                    ' arguments rather than through this open connection.
                                    If NumeroErrore_internal <> 20 Then
                                        StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice & " " & FunzioniComuni35.LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata) & "-" & CStr(NumeroChiamata_internal) & "-" & CStr(AnnoRiferimento_internal) & "."
                                    Else
                                        StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice & " " & FunzioniComuni35.LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata) & "-" & CStr(NumeroChiamata_internal) & "-" & CStr(AnnoRiferimento_internal) & " " & My.Resources.ma_almeno_un_invio_email_è_fallito & "."
                                    End If
                                ElseIf Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                End If
                            End If
                        Else
                            ' The pending command is cancelled through the helper before the
                            ' timeout error is recorded, and EndExecuteNonQuery is not called on
                            ' this path.
                            ProceduraSP.AnnullaQueryAsincrona(Comando, RisultatoAsincrono)
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If

            Finally
                ' Runs after every path inside the Try, including the timeout cancel and any
                ' exception thrown while the parameters are built.
                Connessione.Close()
            End Try
        Else
            ' Reached only when Open failed. The flag is raised here, with NumeroErrore_internal
            ' left at 0 from the reset above and the message taken from the Open exception.
            ErroreFunzione_internal = True
        End If
    End Sub

#End Region

End Class

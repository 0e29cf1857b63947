' Creates a support ticket by running a stored procedure asynchronously against the given server
' and database. The outcome goes into shared fields, not a return value: ErroreFunzione_internal,
' NumeroErrore_internal, StringaErrore_internal, AnnoRiferimento_internal and
' NumeroChiamata_internal. The sub opens its own connection and checks in sysobjects that the
' procedure exists. It then binds every argument, plus output slots for the return code, error
' text, reference year and ticket number, and starts the call with BeginExecuteNonQuery. The wait
' is left to an SP instance. On success the message is built from
' LeggiDatiTicket_CodiceTipoChiamata350 and the outputs; on failure it comes from
' StringaDescrizioneErrore35 or the procedure's own text. Because results live in fields, callers
' must read them right after this sub returns, and two overlapping calls would overwrite each
' other's outcome.
Imports LanleRix.StoredProcedures.FunzioniComuni35
Imports System.Data.SqlClient
Imports LanleRix.Utility

Partial Public Class SP35

#Region "Subs"

#Region "Subs - Query di creazione di una chiamata - 350"
    ''' <summary>
    ''' Callers must check ErroreFunzione_internal rather than the sign of NumeroErrore_internal,
    ''' because several failure paths leave the number at 0 or set it to the positive 1001.
    ''' DataScadenzaAttività is bound as SQL DateTime, whose range starts in year 1753, so an unset
    ''' Date makes the execution fail. TipoOggetto is sent as TinyInt, so its value must fit 0 to
    ''' 255.
    ''' </summary>
    Friend Sub SPCreateATicketOnEnterpriseServicesImConnectedWith350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOggetto As Guid, ByVal SIDPostazioneContatto As Guid, ByVal NomeContattoAlternativo As String, ByVal TelefonoContattoAlternativo As String, ByVal EMailContattoAlternativo As String, ByVal IndirizzoContattoAlternativo As String, ByVal NoteContattoAlternativo As String, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal TitoloProblema As String, ByVal NoteProblema As String, ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid, ByVal SIDPriorità As Guid, ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As Date, ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid, ByVal SIDFlag1 As Guid, ByVal NoteFlag1 As String, ByVal SIDFlag2 As Guid, ByVal NoteFlag2 As String, ByVal SIDFlag3 As Guid, ByVal NoteFlag3 As String, ByVal XMLCondivisioni As Xml.Linq.XElement, ByVal XMLDocumenti As Xml.Linq.XElement)
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand
		Dim AsyncResult As IAsyncResult
		Dim ErroreCreazione As Boolean
		' Built with the connection timeout and used only to wait for the asynchronous call or to
		' abandon it on timeout.
		Dim Manager As New SP(ConnectionTimeOut_internal)

		' The procedure name comes from the schema table by code. The same name drives the
		' existence check, the command text and the error-description lookup at the end.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCreateATicketOnEnterpriseServicesImConnectedWith).NomeOggetto
        ' Clearing the flag and number here stops a previous call's outcome from leaking into this
        ' one. Until the procedure answers, NumeroErrore_internal stays 0.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
		Try
			' On failure only ErroreCreazione is set here. The Else branch at the bottom raises
			' ErroreFunzione_internal, while NumeroErrore_internal stays 0 and the text is the
			' exception message.
			Connessione.Open()
		Catch Errore As Exception
			ErroreCreazione = True
			StringaErrore_internal = Errore.Message
		End Try

		If Not ErroreCreazione Then
			Try
			' The existence check is a lookup by object_id on the dbo schema. Zero rows means this
			' database does not contain the procedure, which is reported as unavailable for this
			' version instead of letting the call fail later.
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal += " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
			Comando = New SqlCommand(StringaSQL_internal, Connessione)
			Try
				' If the query itself throws, the flag is raised with the exception text and every
				' later step is skipped. The Finally at the end still closes the connection.
				TabellaSQL_internal = Comando.ExecuteReader
			Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
			End Try

			If Not ErroreFunzione_internal Then
				With TabellaSQL_internal
					If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
					Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
					End If
				End With
				' The reader has to be closed before the same connection runs the procedure,
				' because an open data reader blocks further commands on that connection unless
				' multiple active result sets are enabled.
				TabellaSQL_internal.Close()
			End If

			If Not ErroreFunzione_internal Then
				Try
					' Comando is reused. The sysobjects command is replaced by the
					' stored-procedure command, so parameters are bound to the procedure by name.
					Comando = New SqlCommand(NomeComando_internal, Connessione)
					Comando.CommandType = CommandType.StoredProcedure
				Catch Errore As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = Errore.Message
				End Try

				If Not ErroreFunzione_internal Then
					'@Ritorno
					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = SqlDbType.Int
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					ParametroSQL_internal.Direction = ParameterDirection.Output

					'@StringaErrore
					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' Variable-length output parameters need an explicit size. 4000 is the largest
					' non-MAX nvarchar length, so longer procedure text comes back truncated.
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output

					'@SwTestaDirittiEsecuzione
					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' Item looks up by name the same parameter object that Add just returned. The
					' value could equally be set through ParametroSQL_internal.
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

					'@SIDOrganizzazione
					NomeParametroSQL_internal = "@SIDOrganizzazione"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

					'@SIDTipoChiamata
					NomeParametroSQL_internal = "@SIDTipoChiamata"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata

					'@O_AnnoRiferimento
					NomeParametroSQL_internal = "@O_AnnoRiferimento"
					' SmallInt output, later read back through CInt into AnnoRiferimento_internal,
					' and only when the call succeeded.
					TipoParametroSQL_internal = SqlDbType.SmallInt
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Direction = ParameterDirection.Output

					'@O_NumeroChiamata
					NomeParametroSQL_internal = "@O_NumeroChiamata"
					' Int output, later widened with CLng into NumeroChiamata_internal.
					TipoParametroSQL_internal = SqlDbType.Int
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Direction = ParameterDirection.Output

					'@TipoOggetto
					NomeParametroSQL_internal = "@TipoOggetto"
					' The enum's numeric value is sent as TinyInt, so members outside 0 to 255
					' make the execution fail.
					TipoParametroSQL_internal = SqlDbType.TinyInt
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = TipoOggetto

					'@SIDOggetto
					NomeParametroSQL_internal = "@SIDOggetto"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDOggetto

					'@SIDPostazioneContatto
					NomeParametroSQL_internal = "@SIDPostazioneContatto"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDPostazioneContatto

					'@NomeContattoAlternativo
					NomeParametroSQL_internal = "@NomeContattoAlternativo"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = NomeContattoAlternativo

					'@TelefonoContattoAlternativo
					NomeParametroSQL_internal = "@TelefonoContattoAlternativo"
					' Phone and email are bound as VarChar, not NVarChar, so characters outside
					' the database code page can be lost in conversion.
					TipoParametroSQL_internal = SqlDbType.VarChar
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = TelefonoContattoAlternativo

					'@EMailContattoAlternativo
					NomeParametroSQL_internal = "@EMailContattoAlternativo"
					TipoParametroSQL_internal = SqlDbType.VarChar
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = EMailContattoAlternativo

					'@IndirizzoContattoAlternativo
					NomeParametroSQL_internal = "@IndirizzoContattoAlternativo"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = IndirizzoContattoAlternativo

					'@NoteContattoAlternativo
					NomeParametroSQL_internal = "@NoteContattoAlternativo"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = NoteContattoAlternativo

					'@SIDTipoProblema1
					NomeParametroSQL_internal = "@SIDTipoProblema1"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoProblema1

					'@SIDTipoProblema2
					NomeParametroSQL_internal = "@SIDTipoProblema2"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoProblema2

					'@SIDTipoProblema3
					NomeParametroSQL_internal = "@SIDTipoProblema3"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoProblema3

					'@TitoloProblema
					NomeParametroSQL_internal = "@TitoloProblema"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = TitoloProblema

					'@NoteProblema
					NomeParametroSQL_internal = "@NoteProblema"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = NoteProblema

					'@SIDFornitoreSupporto
					NomeParametroSQL_internal = "@SIDFornitoreSupporto"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDFornitoreSupporto

					'@SIDContratto
					NomeParametroSQL_internal = "@SIDContratto"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDContratto

					'@SIDCopertura
					NomeParametroSQL_internal = "@SIDCopertura"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDCopertura

					'@SIDPriorità
					NomeParametroSQL_internal = "@SIDPriorità"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDPriorità

					'@CodiceChiamataEsterna
					NomeParametroSQL_internal = "@CodiceChiamataEsterna"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = CodiceChiamataEsterna

					'@DataScadenzaAttività
					NomeParametroSQL_internal = "@DataScadenzaAttività"
					' SQL DateTime accepts only dates from year 1753 onward. A default Date value
					' is outside that range.
					TipoParametroSQL_internal = SqlDbType.DateTime
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = DataScadenzaAttività

					'@SIDTipoGruppoSupporto1
					NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

					'@SIDTipoGruppoSupporto2
					NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

					'@SIDGruppoSupporto
					NomeParametroSQL_internal = "@SIDGruppoSupporto"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDGruppoSupporto

					'@SIDFlag1
					NomeParametroSQL_internal = "@SIDFlag1"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDFlag1

					'@NoteFlag1
					NomeParametroSQL_internal = "@NoteFlag1"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = NoteFlag1

					'@SIDFlag2
					NomeParametroSQL_internal = "@SIDFlag2"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDFlag2

					'@NoteFlag2
					NomeParametroSQL_internal = "@NoteFlag2"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = NoteFlag2

					'@SIDFlag3
					NomeParametroSQL_internal = "@SIDFlag3"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = SIDFlag3

					'@NoteFlag3
					NomeParametroSQL_internal = "@NoteFlag3"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Comando.Parameters.Item(NomeParametroSQL_internal).Value = NoteFlag3

                    '@XMLCondivisioni
                    NomeParametroSQL_internal = "@XMLCondivisioni"
                    ' The XML goes over as the string from ToString and is parsed as xml by the
                    ' server. Malformed content surfaces as an execution error.
                    TipoParametroSQL_internal = SqlDbType.Xml
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Both XML arguments must not be Nothing. ToString on Nothing throws out of the method,
                    ' after the Finally below has closed the connection.
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = XMLCondivisioni.ToString

                    '@XMLDocumenti
                    NomeParametroSQL_internal = "@XMLDocumenti"
                    TipoParametroSQL_internal = SqlDbType.Xml
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters.Item(NomeParametroSQL_internal).Value = XMLDocumenti.ToString

                    Try
                        ' A failure to start is stored as 1001, which is positive. The flag, not
                        ' the number, marks it as an error.
                        AsyncResult = Comando.BeginExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Errore.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        ' A False result is treated as a timeout and gives -1002. CShort means an
                        ' AsyncQueryTimeOut_internal above 32767 throws OverflowException here,
                        ' outside any Catch.
                        If Manager.AttendiRitardoQueryAsincrona(AsyncResult, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) Then
                            Try
                                ' Errors raised inside the procedure appear here and are also
                                ' stored as 1001 with the server's message.
                                Comando.EndExecuteNonQuery(AsyncResult)
                            Catch Errore As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = Errore.Message
                            End Try

                            If Not ErroreFunzione_internal Then
                                Try
                                    ' If @Ritorno comes back as DBNull or cannot be converted, the
                                    ' number becomes -1. The exception text set here is then
                                    ' replaced by @StringaErrore on the next step whenever that
                                    ' output is readable.
                                    NumeroErrore_internal = CInt(Comando.Parameters.Item("@Ritorno").Value)
                                Catch Errore As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = Errore.Message
                                End Try

                                Try
                                    ' A DBNull error text makes CStr throw, which leaves an empty
                                    ' message rather than an exception.
                                    StringaErrore_internal = CStr(Comando.Parameters.Item("@StringaErrore").Value)
                                Catch Errore As Exception
                                    StringaErrore_internal = ""
                                End Try

                                ' Zero is a failure too. For example, @Ritorno 0 gives
                                ' ErroreFunzione_internal True, NumeroErrore_internal 0 and a text
                                ' from StringaDescrizioneErrore35.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                End If

                                ' The ticket year and number are read only on success, since the
                                ' procedure fills them only when a ticket exists.
                                If NumeroErrore_internal > 0 Then
                                    Try
                                        AnnoRiferimento_internal = CInt(Comando.Parameters.Item("@O_AnnoRiferimento").Value)
                                    Catch Errore As Exception
                                        ' If the output is DBNull, the field takes AnnoRiferimento
                                        ' instead of staying unset. The same pattern applies to
                                        ' the ticket number below.
                                        AnnoRiferimento_internal = AnnoRiferimento
                                    End Try

                                    Try
                                        NumeroChiamata_internal = CLng(Comando.Parameters.Item("@O_NumeroChiamata").Value)
                                    Catch Errore As Exception
                                        NumeroChiamata_internal = NumeroChiamata
                                    End Try

                                    ' The success text has the form message, space, type code,
                                    ' dash, number, dash, year. For example, number 125 and year
                                    ' value 9 end in "-125-9.". Code 20 appends the note that at
                                    ' least one email failed, so the ticket exists even though a
                                    ' send did not complete.
                                    If NumeroErrore_internal <> 20 Then
                                        StringaErrore_internal = My.Resources.Resources.Ticket_creato_correttamente_con_il_codice & " " & LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata) & "-" & CStr(NumeroChiamata_internal) & "-" & CStr(AnnoRiferimento_internal) & "."
                                    Else
                                        StringaErrore_internal = My.Resources.Resources.Ticket_creato_correttamente_con_il_codice & " " & LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata) & "-" & CStr(NumeroChiamata_internal) & "-" & CStr(AnnoRiferimento_internal) & " " & My.Resources.Resources.ma_almeno_un_invio_email_è_fallito & "."
                                    End If
                                ElseIf Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                                    StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                End If
                            End If
                        Else
                            ' A False wait result leads here. The running command is handed back
                            ' to the Manager object along with its async result, and the outcome
                            ' is fixed at -1002 with the timeout message.
                            Manager.AnnullaQueryAsincrona(Comando, AsyncResult)
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            Finally
            ' Runs on every path once the connection opened. That includes exceptions that escape
            ' the method, such as the XML ToString or the CShort overflow, so the connection is
            ' never left open.
            Connessione.Close()
            End Try
        Else
            ' Reached only when Open failed. No procedure ran, NumeroErrore_internal is still 0,
            ' and StringaErrore_internal holds the connection exception message.
            ErroreFunzione_internal = True
        End If
    End Sub
#End Region

#End Region

End Class

' Runs the hardware create-or-modify stored procedure against a given server and database, passing
' the detected machine data as parameters and turning its return code into an outcome. The method
' opens a connection, checks Sysobjects that the procedure exists under dbo, and only then builds
' the command, binds two output parameters and the input parameters, and executes it. Results are
' not returned; they are left in state held outside the method. ErroreFunzione flags failure,
' NumeroErrore holds the procedure's return code or 1001 for an execution exception, and
' StringaErrore holds the message.
Imports System.Data.SqlClient
Imports System.Resources
Partial Public Class SP30
	''' <summary>
	''' TipoAggiornamento selects whether the procedure matches the machine by domain/workgroup plus
	''' NetBIOS name or by MAC address. The other arguments, including the limit values and
	''' SwCreaMacchineNuoveInCarico, are bound unchanged to parameters of the same name.
	''' </summary>
	Friend Sub SPLanleRixConHardwareCreaOModifica302(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazioneLimite As Guid, ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String, ByVal TipoAggiornamento As TipoAggiornamento, ByVal NomeNetBIOS As String, ByVal DataUltimaLogin As Date, ByVal LoginUtente As String, ByVal NomeUtente As String, ByVal DominioWorkgroup As String, ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String, ByVal ServicePackSistemaOperativo As String, ByVal LinguaSistemaOperativo As String, ByVal RAM As Int64, ByVal NumeroCPU As Int16, ByVal NumeroCore As Int16, ByVal NumeroVCPU As Int16, ByVal TipoCPU As String, ByVal VelocitàCPU As Int16, ByVal IndirizzoMAC As String, ByVal IndirizzoIPv4 As String, ByVal IndirizzoIPv6 As String, ByVal VersioneBIOS As String, ByVal DataBIOS As Date, ByVal Matricola As String, ByVal SerialNumber As String, ByVal UUID As Guid, ByVal DescrizioneProduttoreRilevata As String, ByVal DescrizioneModelloRilevata As String)

		' The procedure name comes from the schema catalog, so the existence check and the actual
		' call always use the same name.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPLanleRixConHardwareCreaOModifica).NomeOggetto

		' Both outcome fields are reset first so values from an earlier call cannot leak into this
		' one. NumeroErrore stays 0 whenever the failure happens before the procedure runs, such
		' as an open failure or a missing procedure.
		ErroreFunzione = False
		NumeroErrore = 0

        ' Construction and opening are separate so that an open failure is caught and stored in
        ' StringaErrore instead of propagating. SwErr, not ErroreFunzione, marks that case, and
        ' the final Else turns it into ErroreFunzione = True.
        Dim oConnection As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim oCommand As SqlCommand
        Dim SwErr As Boolean

        Try
            oConnection.Open()
        Catch ex As Exception
            SwErr = True
            StringaErrore = ex.Message
        End Try

        If Not SwErr Then

            ' This is an existence probe. object_id resolves the bracketed dbo name to an id, and
            ' a matching Sysobjects row means the procedure is installed in this database. The
            ' name travels as a query parameter rather than being concatenated into the SQL text.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            oCommand = New SqlCommand(StringaSQL, oConnection)
            oCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = oCommand.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

			If Not ErroreFunzione Then
				With TabellaSQL
					' No row means this database lacks the procedure. That case is reported with
					' the version-unavailable resource message rather than as an execution error,
					' and NumeroErrore stays 0.
					If Not .HasRows Then
						ErroreFunzione = True
						StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
					Else
						StringaErrore = ""
						ErroreFunzione = False
					End If
					' The reader must be closed before the connection is reused, because a
					' SqlConnection without multiple active result sets rejects a second command
					' while a reader is still open.
					.Close()
				End With
			End If

            If Not ErroreFunzione Then

                Try

                    ' The command runs over the same already-open connection.
                    ' CommandType.StoredProcedure makes SqlClient call NomeComando by name with
                    ' the parameters bound below.
                    oCommand = New SqlCommand(NomeComando, oConnection)
                    oCommand.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    ' @Ritorno and @StringaErrore are output parameters filled by the procedure,
                    ' so their initial values are only placeholders. @StringaErrore gets an
                    ' explicit Size because SqlClient needs one for a variable-length output
                    ' parameter.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
					ParametroSQL.Direction = ParameterDirection.Output

					NomeParametroSQL = "@StringaErrore"
					TipoParametroSQL = SqlDbType.NVarChar
					ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Size = 4000
					ParametroSQL.Value = ""
					ParametroSQL.Direction = ParameterDirection.Output

                    ' Input parameters are matched by name, so their order here need not follow
                    ' the procedure's declaration. VarChar parameters get no explicit size, so
                    ' SqlClient infers each one from the length of its value.
                    NomeParametroSQL = "@SwCreaMacchineNuoveInCarico"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = SwCreaMacchineNuoveInCarico

                    NomeParametroSQL = "@LimiteMacchineNuoveInCarico"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = LimiteMacchineNuoveInCarico

                    NomeParametroSQL = "@SIDOrganizzazioneLimite"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = SIDOrganizzazioneLimite

                    NomeParametroSQL = "@DominioWorkGroupLimite"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = DominioWorkGroupLimite


                    ' The enum collapses to one bit: True means matching by domain/workgroup plus
                    ' NetBIOS name, and False means matching by MAC address.
                    NomeParametroSQL = "@AggiornaPerNomeNetBIOS"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    Select Case TipoAggiornamento
                        Case TipoAggiornamento.AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS
                            oCommand.Parameters(NomeParametroSQL).Value = True
                        Case TipoAggiornamento.AGGIORNA_PER_MAC_ADDRESS
                            oCommand.Parameters(NomeParametroSQL).Value = False
                    End Select

                    NomeParametroSQL = "@NomeNetBIOS"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = NomeNetBIOS

                    ' SqlDbType.DateTime only accepts dates from 1753 onward. A Date earlier than
                    ' that, such as an unset Date here or in DataBIOS, makes execution throw,
                    ' which is reported below as error 1001.
                    NomeParametroSQL = "@DataUltimaLogin"
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = DataUltimaLogin

                    NomeParametroSQL = "@LoginUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = LoginUtente

                    NomeParametroSQL = "@NomeUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = NomeUtente

                    NomeParametroSQL = "@DominioWorkgroup"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = DominioWorkgroup

                    NomeParametroSQL = "@NomeSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = NomeSistemaOperativo

                    NomeParametroSQL = "@VersioneSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = VersioneSistemaOperativo

                    NomeParametroSQL = "@ServicePackSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = ServicePackSistemaOperativo

                    NomeParametroSQL = "@LinguaSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = LinguaSistemaOperativo

                    ' The .NET types line up with the SQL types: Int64 with BigInt, and each Int16
                    ' count or speed with SmallInt, so no value can overflow on conversion.
                    NomeParametroSQL = "@RAM"
                    TipoParametroSQL = SqlDbType.BigInt
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = RAM

                    NomeParametroSQL = "@NumeroCPU"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = NumeroCPU

                    NomeParametroSQL = "@NumeroCore"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = NumeroCore

                    NomeParametroSQL = "@NumeroVCPU"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = NumeroVCPU

                    NomeParametroSQL = "@TipoCPU"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = TipoCPU

                    NomeParametroSQL = "@VelocitàCPU"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = VelocitàCPU

                    NomeParametroSQL = "@IndirizzoMAC"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = IndirizzoMAC

                    NomeParametroSQL = "@IndirizzoIPv4"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = IndirizzoIPv4

                    NomeParametroSQL = "@IndirizzoIPv6"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = IndirizzoIPv6

                    NomeParametroSQL = "@VersioneBIOS"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = VersioneBIOS

                    NomeParametroSQL = "@DataBIOS"
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = DataBIOS

                    NomeParametroSQL = "@Matricola"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = Matricola

                    NomeParametroSQL = "@SerialNumber"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = SerialNumber

                    NomeParametroSQL = "@UUID"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = UUID

                    NomeParametroSQL = "@DescrizioneProduttoreRilevata"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = DescrizioneProduttoreRilevata

                    NomeParametroSQL = "@DescrizioneModelloRilevata"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = oCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    oCommand.Parameters(NomeParametroSQL).Value = DescrizioneModelloRilevata

					' Any exception from the call itself is recorded as NumeroErrore 1001 with the
					' exception text. That covers connection loss, a parameter value out of range,
					' or a SQL error raised by the procedure, and in each case the return-code
					' handling below is skipped.
					Try
						oCommand.ExecuteNonQuery()
					Catch eccezzione As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = eccezzione.Message
					End Try

					If Not ErroreFunzione Then

						' @Ritorno is read only after a clean execution. Its value drives both the
						' success flag and the message chosen below.
						NumeroErrore = CInt(oCommand.Parameters("@Ritorno").Value)

						' A NULL output arrives as DBNull, which CStr cannot convert, so the catch
						' falls back to an empty string.
						Try
							StringaErrore = CStr(oCommand.Parameters("@StringaErrore").Value)
						Catch eccezzione As Exception
							StringaErrore = ""
						End Try

						' Positive codes mean success, while zero or negative codes mean failure.
						' For example, a return of 2 sets ErroreFunzione to False, and -14 sets it
						' to True.
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If

						' Each known code replaces the text read from @StringaErrore with a
						' localized resource message. The server's own text therefore survives
						' only for -1 and -2.
						Select Case NumeroErrore

							Case -16
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_log_delle_modifiche_è_attivato_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è_diverso
							Case -15
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
							Case -14
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_di_carico_ha_raggiunto_il_limite_specificato

							Case -13
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico


							Case -12
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_unico_nel_contesto_di_aggiornamento


							Case -11
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_trovato_nel_contesto_di_aggiornamento


							Case -10
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_fuori_del_contesto_di_aggiornamento


                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_limite_è_di_sola_lettura

                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_limite_non_esiste

                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Parametri_minimi_mancanti_per_effettuare_l_aggiornamento

                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste

							Case -4
								StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
							Case -3
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
							' For -1 and -2, StringaErrore keeps whatever the procedure wrote into
							' @StringaErrore, or an empty string if that output was NULL.
							Case -2, -1
							Case 1
								StringaErrore = My.Resources.Oggetto_creato_correttamente
							Case 2
								StringaErrore = My.Resources.Oggetto_modificato_correttamente
							' Every other code, including 0 and positives above 2, gets the
							' generic message tagged with the procedure name and code. A return of
							' 0 appends " (name [0])" with ErroreFunzione True, while 3 would
							' append " (name [3])" with ErroreFunzione still False.
							Case Else

								StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"

						End Select

					End If

                End If

			End If

			' This close runs on every path that opened the connection, because each exception
			' above is caught rather than rethrown.
			oConnection.Close()
		Else
			' This branch is reached only when Open failed. StringaErrore already holds that
			' exception's message, and NumeroErrore remains 0.
			ErroreFunzione = True
		End If

	End Sub

End Class

' Runs a stored procedure that creates or modifies one hardware record from a machine's collected
' inventory data, and reports the outcome through the class-level fields ErroreFunzione,
' NumeroErrore and StringaErrore instead of a return value. The flow is fixed: resolve the
' procedure name, open the connection, confirm the procedure exists in this database, build the
' command with two output parameters and the inventory inputs, execute it, then turn the @Ritorno
' code into a localized message. A positive code means success and zero or negative means failure.
' Once the connection is open, every path ends at the Conclusione label, which closes it.
Imports LanleRix.StoredProcedures.Schema30
Imports LanleRix.StoredProcedures.StringheDiConnessione
Imports System.Data.SqlClient

Partial Public Class SP30

	''' <summary>
	''' Callers read ErroreFunzione to know whether the call failed, and NumeroErrore and
	''' StringaErrore for the code and text; nothing is returned directly.
	''' </summary>
	Friend Sub SPDormeNixHardwareCreaOModifica302( _
		 ByVal Server As String, ByVal DataBase As String, _
		 ByVal SIDOrganizzazioneLimite As Guid, _
		 ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, _
		 ByVal DominioWorkGroupLimite As String, _
		 ByVal TipoAggiornamento As TipoAggiornamento, _
		 ByVal NomeNetBIOS As String, _
		 ByVal DataUltimaLogin As Date, ByVal LoginUtente As String, ByVal NomeUtente As String, ByVal DominioWorkgroup As String, _
		 ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String, ByVal ServicePackSistemaOperativo As String, ByVal LinguaSistemaOperativo As String, _
		 ByVal RAM As Long, _
		 ByVal NumeroCPU As Short, ByVal NumeroCore As Short, ByVal NumeroVCPU As Short, ByVal TipoCPU As String, ByVal VelocitàCPU As Short, _
		 ByVal IndirizzoMAC As String, ByVal IndirizzoIPv4 As String, ByVal IndirizzoIPv6 As String, _
		 ByVal VersioneBIOS As String, ByVal DataBIOS As Date, _
		 ByVal Matricola As String, ByVal SerialNumber As String, ByVal UUID As Guid, _
		 ByVal DescrizioneProduttoreRilevata As String, ByVal DescrizioneModelloRilevata As String _
		 )

		' Starts out False and becomes True only in the Catch around Open, so it records nothing
		' but a connection failure.
		Dim ErroreConnessione As Boolean
		Dim ConnessioneSQL As SqlConnection, ComandoSQL As SqlCommand

		' The name is looked up on every call and kept in the shared NomeComando field, which the
		' existence check, the command text and the fallback error message all use.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDormeNixHardwareCreaOModifica).NomeOggetto
		' Both fields are reset so that a failure left by an earlier call on the same instance
		' cannot be read as this call's result.
		ErroreFunzione = False
		NumeroErrore = 0

		' --- Connessione al DB ------------------------------------------------------
		ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
		' If Open throws, the method returns at once without reaching Conclusione, because there
		' is no open connection to close.
		Try
			ConnessioneSQL.Open()
		Catch ex As Exception
			ErroreConnessione = True
			StringaErrore = ex.Message
		End Try
		If ErroreConnessione Then
			ErroreFunzione = True
			Exit Sub
		End If

		' --- Verifica presenza SP ---------------------------------------------------
		StringaSQL = "Select * from Sysobjects"
		' object_id returns NULL when no such object exists, so the query returns no rows and the
		' check below reports that the procedure is unavailable for this database version.
		StringaSQL &= " where id = object_id(@NomeOggetto)"
		ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
		' The name is wrapped as [dbo].[name], so only a procedure in the dbo schema is found.
		ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
		Try
			' If the query throws, TabellaSQL is not read; the GoTo below goes straight to closing
			' the connection.
			TabellaSQL = ComandoSQL.ExecuteReader
		Catch ex As Exception
			ErroreFunzione = True
			StringaErrore = ex.Message
		End Try
		If ErroreFunzione Then GoTo Conclusione
		With TabellaSQL
			' An existing procedure clears StringaErrore here, so a message left from an earlier
			' call does not survive into a successful run.
			If .HasRows Then
				StringaErrore = ""
				ErroreFunzione = False
			Else
				ErroreFunzione = True
				StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
			End If
			' The reader has to be closed before the next command runs on this connection, because
			' a SqlConnection without multiple active result sets cannot run a second command
			' while a reader is open.
			.Close()
		End With
		If ErroreFunzione Then GoTo Conclusione

		' --- Esecuzione SP ----------------------------------------------------------
		Try
			ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
			' With CommandType.StoredProcedure, the command text is only the procedure name, and
			' the parameters are matched to the procedure's own parameters by name.
			ComandoSQL.CommandType = CommandType.StoredProcedure
		Catch ex As Exception
			ErroreFunzione = True
			StringaErrore = ex.Message
		End Try
		If ErroreFunzione Then GoTo Conclusione

		' --- Parametri della stored procedure
		NomeParametroSQL = "@Ritorno"
		TipoParametroSQL = SqlDbType.Int
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ParametroSQL.Value = 0
		' @Ritorno is declared as an Output parameter, not ReturnValue, so the procedure must
		' declare an output parameter with this exact name. The starting 0 is replaced by whatever
		' the procedure writes.
		ParametroSQL.Direction = ParameterDirection.Output

		NomeParametroSQL = "@StringaErrore"
		TipoParametroSQL = SqlDbType.NVarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		' A variable-length output parameter needs an explicit Size. 4000 is the largest non-MAX
		' nvarchar length, so a message the procedure writes that is longer than this comes back
		' cut short.
		ParametroSQL.Size = 4000
		ParametroSQL.Value = ""
		ParametroSQL.Direction = ParameterDirection.Output

		NomeParametroSQL = "@SwCreaMacchineNuoveInCarico"
		TipoParametroSQL = SqlDbType.Bit
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		' ParametroSQL already holds the new parameter; setting the value through the collection
		' by name reaches the same object.
		ComandoSQL.Parameters(NomeParametroSQL).Value = SwCreaMacchineNuoveInCarico

		NomeParametroSQL = "@LimiteMacchineNuoveInCarico"
		TipoParametroSQL = SqlDbType.Int
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = LimiteMacchineNuoveInCarico

		NomeParametroSQL = "@SIDOrganizzazioneLimite"
		TipoParametroSQL = SqlDbType.UniqueIdentifier
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazioneLimite

		NomeParametroSQL = "@DominioWorkGroupLimite"
		TipoParametroSQL = SqlDbType.VarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = DominioWorkGroupLimite

		NomeParametroSQL = "@AggiornaPerNomeNetBIOS"
		TipoParametroSQL = SqlDbType.Bit
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		' DOMINIOWORKGROUP_E_NOME_NET_BIOS sends True and MAC_ADDRESS sends False. Any other value
		' leaves this parameter without an assigned value.
		Select Case TipoAggiornamento
			Case LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS
				ComandoSQL.Parameters(NomeParametroSQL).Value = True
			Case LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_MAC_ADDRESS
				ComandoSQL.Parameters(NomeParametroSQL).Value = False
		End Select

		NomeParametroSQL = "@NomeNetBIOS"
		TipoParametroSQL = SqlDbType.VarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = NomeNetBIOS

		NomeParametroSQL = "@DataUltimaLogin"
		' SqlDbType.DateTime accepts only dates from the year 1753 onward. An earlier Date, such
		' as Date.MinValue, makes ExecuteNonQuery throw, and that ends up in the 1001 branch
		' below.
		TipoParametroSQL = SqlDbType.DateTime
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = DataUltimaLogin

		NomeParametroSQL = "@LoginUtente"
		TipoParametroSQL = SqlDbType.VarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = LoginUtente

		NomeParametroSQL = "@NomeUtente"
		TipoParametroSQL = SqlDbType.VarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = NomeUtente

		NomeParametroSQL = "@DominioWorkgroup"
		TipoParametroSQL = SqlDbType.VarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = DominioWorkgroup

		NomeParametroSQL = "@NomeSistemaOperativo"
		TipoParametroSQL = SqlDbType.VarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = NomeSistemaOperativo

		NomeParametroSQL = "@VersioneSistemaOperativo"
		TipoParametroSQL = SqlDbType.VarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = VersioneSistemaOperativo

		NomeParametroSQL = "@ServicePackSistemaOperativo"
		TipoParametroSQL = SqlDbType.VarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = ServicePackSistemaOperativo

		NomeParametroSQL = "@LinguaSistemaOperativo"
		TipoParametroSQL = SqlDbType.VarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = LinguaSistemaOperativo

		NomeParametroSQL = "@RAM"
		' The .NET types match the SQL types: Long goes to BigInt here, and the Short counts and
		' speed below go to SmallInt, so no value can overflow on the way in.
		TipoParametroSQL = SqlDbType.BigInt
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = RAM

		NomeParametroSQL = "@NumeroCPU"
		TipoParametroSQL = SqlDbType.SmallInt
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = NumeroCPU

		NomeParametroSQL = "@NumeroCore"
		TipoParametroSQL = SqlDbType.SmallInt
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = NumeroCore

		NomeParametroSQL = "@NumeroVCPU"
		TipoParametroSQL = SqlDbType.SmallInt
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = NumeroVCPU

		NomeParametroSQL = "@TipoCPU"
		TipoParametroSQL = SqlDbType.VarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = TipoCPU

		NomeParametroSQL = "@VelocitàCPU"
		TipoParametroSQL = SqlDbType.SmallInt
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = VelocitàCPU

		NomeParametroSQL = "@IndirizzoMAC"
		TipoParametroSQL = SqlDbType.VarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = IndirizzoMAC

		NomeParametroSQL = "@IndirizzoIPv4"
		TipoParametroSQL = SqlDbType.VarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = IndirizzoIPv4

		NomeParametroSQL = "@IndirizzoIPv6"
		TipoParametroSQL = SqlDbType.VarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = IndirizzoIPv6

		NomeParametroSQL = "@VersioneBIOS"
		TipoParametroSQL = SqlDbType.VarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = VersioneBIOS

		NomeParametroSQL = "@DataBIOS"
		' Like DataUltimaLogin, this date goes in as DateTime and has the same lower limit of
		' 1753.
		TipoParametroSQL = SqlDbType.DateTime
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = DataBIOS

		NomeParametroSQL = "@Matricola"
		TipoParametroSQL = SqlDbType.VarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = Matricola

		NomeParametroSQL = "@SerialNumber"
		TipoParametroSQL = SqlDbType.VarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = SerialNumber

		NomeParametroSQL = "@UUID"
		TipoParametroSQL = SqlDbType.UniqueIdentifier
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = UUID

		NomeParametroSQL = "@DescrizioneProduttoreRilevata"
		TipoParametroSQL = SqlDbType.VarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = DescrizioneProduttoreRilevata

		NomeParametroSQL = "@DescrizioneModelloRilevata"
		TipoParametroSQL = SqlDbType.VarChar
		ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
		ComandoSQL.Parameters(NomeParametroSQL).Value = DescrizioneModelloRilevata

		Try
			' This single call runs the create-or-modify; all of its results come back only
			' through the two output parameters.
			ComandoSQL.ExecuteNonQuery()
		Catch ex As Exception
			ErroreFunzione = True
			' 1001 marks a failure of the call itself, not a code returned by the procedure. It is
			' positive, but ErroreFunzione stays True because the GoTo skips the sign test below.
			NumeroErrore = 1001
			StringaErrore = ex.Message
		End Try
		If ErroreFunzione Then GoTo Conclusione

		' The code written by the procedure is read only after ExecuteNonQuery has succeeded,
		' because output parameters are filled only once the call completes.
		NumeroErrore = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
		' Only the sign decides success. For example, 2 sets ErroreFunzione to False with the
		' "modified" message, while 0 sets it to True and falls to Case Else.
		If NumeroErrore > 0 Then
			ErroreFunzione = False
		Else
			ErroreFunzione = True
		End If
		Select Case NumeroErrore
			' -2 and -1 are failures whose text comes from the procedure's @StringaErrore output.
			Case -2, -1
				StringaErrore = Convert.ToString(ComandoSQL.Parameters("@StringaErrore").Value)
			Case 1
				' Codes 1 and 2 are the only success codes with their own message: 1 for creation,
				' 2 for modification.
				StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
			Case 2
				StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
			Case -16
				StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_log_delle_modifiche_è_attivato_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è_diverso
			Case -15
				StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
			Case -14
				' The check on new machines in the load position, controlled by
				' SwCreaMacchineNuoveInCarico and LimiteMacchineNuoveInCarico, is done by the
				' procedure; here its -14 code only becomes text.
				StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_postazione_di_carico_ha_raggiunto_il_limite_specificato
			Case -13
				StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico
			Case -12
				StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_unico_nel_contesto_di_aggiornamento
			Case -11
				StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_trovato_nel_contesto_di_aggiornamento
			Case -10
				StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_fuori_del_contesto_di_aggiornamento
			Case -9
				StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_organizzazione_limite_è_di_sola_lettura
			Case -8
				StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_organizzazione_limite_non_esiste
			Case -7
				StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Parametri_minimi_mancanti_per_effettuare_l_aggiornamento
			Case -6
				StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
			Case -5
				StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
			Case -4
				StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento
			Case -3
				StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
			Case Else
				' Any unlisted code gets the generic text plus the procedure name and the code.
				' For example, 3 gives "(name [3])" while ErroreFunzione stays False, because 3
				' passed the sign test above.
				StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
		End Select
Conclusione:
		' Every path after a successful Open reaches this label, so the connection is closed
		' whether the call succeeded, failed the existence check or threw during execution.
		ConnessioneSQL.Close()

	End Sub
End Class

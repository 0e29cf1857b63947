' Wraps three mail stored procedures in methods that all follow the same fixed sequence: saving
' the SMTP configuration, sending a test message, and adding a message to the outgoing queue. Each
' method finds the procedure name through Schema_internal by its CodiceOggetto35 code and opens a
' connection built by StringaConnessione. It then confirms the procedure exists in sysobjects,
' binds two output parameters plus its inputs, executes, and decodes the outputs. No method
' returns a value; the outcome is left in ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal for the caller to read, and each call overwrites what the previous call
' left there. Each stage runs only while ErroreFunzione_internal is still False, so the first
' failing stage decides the reported message.
Imports System.Data.SqlClient
Partial Public Class SP35

#Region " Dichiarazione variabili "

#Region " Variabili private rentador "

#End Region

#Region " Variabili private sql "

#End Region

#Region " Variabili private specifiche della stored "

#End Region

#End Region

	''' <summary>
	''' Stores SMTP settings through the procedure registered under SPServerConfiguraMail. Port and
	''' log-duration days arrive as Int16 and are sent as SmallInt, and the three Boolean flags are
	''' sent as Bit.
	''' </summary>
	Friend Sub SPServerConfiguraMail350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SMTPServer As String, ByVal SMTPPort As Int16, ByVal SMTPUser As String, ByVal SMTPPassword As String, _
		ByVal SMTPAuthenticate As Boolean, ByVal SMTPEnableSSL As Boolean, ByVal SMTPInviaDaIndirizzo As String, ByVal SMTPInviaDaDisplayAs As String, ByVal SMTPGiorniDurataLog As Int16, ByVal SMTPInviaMailSubito As Boolean)

		' The name comes from the schema table rather than a literal, so the existence check and
		' the command below both use whatever name is registered for this code.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPServerConfiguraMail).NomeOggetto

		' Reset before any work so results from an earlier call on this instance are not reported
		' again. NumeroErrore_internal stays 0 for every failure before execution; only an
		' exception during execution sets 1001.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		' If the connection cannot be opened, the method returns at once with the exception text
		' and NumeroErrore_internal still 0.
		Try
			ConnessioneSQL.Open()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
			Exit Sub
		End Try

		' *******************************************
		' *** Verifica presenza stored procedure ***
		' ******************************************

		StringaSQL_internal = "Select * from Sysobjects"
		' object_id yields NULL for a name that is not a dbo object, so the WHERE matches no row
		' and the reader comes back empty instead of failing.
		StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
		Dim CommandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
		Try
			' The reader is kept in the shared TabellaSQL_internal. It must be closed before the
			' same connection runs the procedure, because by default a SqlConnection cannot run
			' another command while a reader is open on it.
			TabellaSQL_internal = CommandoSQL.ExecuteReader()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try

		If Not ErroreFunzione_internal Then
			With TabellaSQL_internal
				' Any row means the procedure is present. An empty result is reported with the
				' resource text for a database version that lacks this procedure.
				If .HasRows Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
				End If
				' Closing here releases the connection for ExecuteNonQuery below. It is skipped
				' only when ExecuteReader threw, in which case no reader was opened.
				.Close()
			End With
		End If

		' ***********************************
		' *** Composizione comando per SP ***
		' ***********************************

		If Not ErroreFunzione_internal Then
			Try
				' The variable is reused for the procedure call; the sysobjects command is no
				' longer needed once its reader is closed.
				CommandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
				CommandoSQL.CommandType = CommandType.StoredProcedure
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try
		End If

		' ************************
		' *** Imposta Parametri***
		' ************************
		If Not ErroreFunzione_internal Then
			' *** Parametri Di Ritorno
			NomeParametroSQL_internal = "@Ritorno"
			TipoParametroSQL_internal = SqlDbType.Int
			' @Ritorno and @StringaErrore are Output parameters, so whatever the procedure assigns
			' to them is read back after execution. Their initial values are only placeholders.
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = 0
			ParametroSQL_internal.Direction = ParameterDirection.Output

			NomeParametroSQL_internal = "@StringaErrore"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			' A variable-length output parameter needs an explicit size; the returned message is
			' capped at 4000 characters.
			ParametroSQL_internal.Size = 4000
			ParametroSQL_internal.Value = ""
			ParametroSQL_internal.Direction = ParameterDirection.Output

			' *** Parametri Obbligatori
			NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
			TipoParametroSQL_internal = SqlDbType.Bit
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = SwTestaDirittiEsecuzione

			NomeParametroSQL_internal = "@SMTPServer"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			' Input NVarChar parameters carry no Size, so SqlClient takes each length from the
			' value actually passed.
			ParametroSQL_internal.Value = SMTPServer

			NomeParametroSQL_internal = "@SMTPPort"
			TipoParametroSQL_internal = SqlDbType.SmallInt
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = SMTPPort

			NomeParametroSQL_internal = "@SMTPUser"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = SMTPUser

			NomeParametroSQL_internal = "@SMTPPassword"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = SMTPPassword

			NomeParametroSQL_internal = "@SMTPAuthenticate"
			TipoParametroSQL_internal = SqlDbType.Bit
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			' Assigning through the Parameters lookup reaches the same object that Add just
			' returned, so it matches the ParametroSQL_internal.Value assignments used elsewhere.
			CommandoSQL.Parameters(NomeParametroSQL_internal).Value = SMTPAuthenticate

			NomeParametroSQL_internal = "@SMTPEnableSSL"
			TipoParametroSQL_internal = SqlDbType.Bit
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			CommandoSQL.Parameters(NomeParametroSQL_internal).Value = SMTPEnableSSL

			NomeParametroSQL_internal = "@SMTPInviaDaIndirizzo"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = SMTPInviaDaIndirizzo

			NomeParametroSQL_internal = "@SMTPInviaDaDisplayAs"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = SMTPInviaDaDisplayAs

			NomeParametroSQL_internal = "@SMTPGiorniDurataLog"
			TipoParametroSQL_internal = SqlDbType.SmallInt
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = SMTPGiorniDurataLog

			NomeParametroSQL_internal = "@SMTPInviaMailSubito"
			TipoParametroSQL_internal = SqlDbType.Bit
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			CommandoSQL.Parameters(NomeParametroSQL_internal).Value = SMTPInviaMailSubito

		End If

		' *********************************
		' *** Esecuzione comando per SP ***
		' *********************************

		If Not ErroreFunzione_internal Then
			Try
				' Any exception from the server or the driver is recorded as error 1001 with its
				' message, and the output decoding below is skipped.
				CommandoSQL.ExecuteNonQuery()
			Catch ex As Exception
				ErroreFunzione_internal = True
				NumeroErrore_internal = 1001
				StringaErrore_internal = ex.Message
			End Try
		End If

		' **********************************
		' *** Lettura dei parametri d'usc***
		' **********************************

		If Not ErroreFunzione_internal Then
			' *** Parametro Di Ritorno
			Try
				' The Object value is converted implicitly to the numeric field. If the conversion
				' fails, for instance when the procedure left the parameter DBNull, -1 marks an
				' unreadable return code.
				NumeroErrore_internal = CommandoSQL.Parameters("@Ritorno").Value
			Catch ex As Exception
				NumeroErrore_internal = -1
				StringaErrore_internal = ex.Message
			End Try
			Try
				' This read runs even after the one above failed. StringaErrore_internal therefore
				' ends up holding the procedure's message, or an empty string if this read fails
				' too.
				StringaErrore_internal = CommandoSQL.Parameters("@StringaErrore").Value
			Catch ex As Exception
				StringaErrore_internal = ""
			End Try

			' Only a strictly positive return code counts as success. For example, @Ritorno = 1
			' gives ErroreFunzione_internal = False, while 0 gives True. After this step, every
			' code except -1 and -2 has its message replaced by the text
			' StringaDescrizioneErrore35 returns for this procedure and code. The procedure's own
			' @StringaErrore text therefore survives only for -1 and -2.
			If NumeroErrore_internal > 0 Then
				ErroreFunzione_internal = False
			Else
				ErroreFunzione_internal = True
			End If

			' ** Messaggio di errore standard in base al codice
			If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
		End If

		' Reached on every path except a failed Open, so the connection is closed whether or not
		' the procedure ran.
		ConnessioneSQL.Close()

	End Sub

	''' <summary>
	''' Runs the procedure registered under SPMailProvaInvio with recipients, subject and body. The
	''' stages and the result handling are the same as in SPServerConfiguraMail350; only the input
	''' parameters differ.
	''' </summary>
	Friend Sub SPMailProvaInvio350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal IndirizzoTO As String, ByVal IndirizzoCC As String, ByVal IndirizzoCCN As String, ByVal OggettoMail As String, ByVal TestoMail As String, _
		ByVal SwInviaMailSubito As Boolean)

		' Sets the name shared by the existence query and the command, exactly as in the
		' configuration method.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPMailProvaInvio).NomeOggetto

		' As before, NumeroErrore_internal stays 0 unless execution throws (1001) or the
		' procedure's return code is read.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		Try
			ConnessioneSQL.Open()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
			' An early exit leaves the error flag True and the connection message in
			' StringaErrore_internal.
			Exit Sub
		End Try

		' *******************************************
		' *** Verifica presenza stored procedure ***
		' ******************************************

		StringaSQL_internal = "Select * from Sysobjects"
		' A missing procedure produces an empty result here, not an exception.
		StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
		Dim CommandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
		Try
			TabellaSQL_internal = CommandoSQL.ExecuteReader()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try

		If Not ErroreFunzione_internal Then
			With TabellaSQL_internal
				' The empty-result branch is what turns a missing procedure into the
				' version-unavailable message.
				If .HasRows Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
				End If
				' The reader must be closed before the procedure runs on this connection.
				.Close()
			End With
		End If

		' ***********************************
		' *** Composizione comando per SP ***
		' ***********************************

		If Not ErroreFunzione_internal Then
			Try
				' Setting CommandType to StoredProcedure makes SqlClient send the name and
				' parameters as an RPC call instead of as SQL text.
				CommandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
				CommandoSQL.CommandType = CommandType.StoredProcedure
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try
		End If

		' ************************
		' *** Imposta Parametri***
		' ************************
		If Not ErroreFunzione_internal Then
			' *** Parametri Di Ritorno
			NomeParametroSQL_internal = "@Ritorno"
			TipoParametroSQL_internal = SqlDbType.Int
			' Same return-code and message outputs as the other methods, so the decoding below can
			' treat all three procedures alike.
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = 0
			ParametroSQL_internal.Direction = ParameterDirection.Output

			NomeParametroSQL_internal = "@StringaErrore"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Size = 4000
			ParametroSQL_internal.Value = ""
			ParametroSQL_internal.Direction = ParameterDirection.Output

			' *** Parametri Obbligatori
			NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
			TipoParametroSQL_internal = SqlDbType.Bit
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = SwTestaDirittiEsecuzione

			' TO, CC and CCN are passed as single strings; any splitting of several addresses
			' happens inside the procedure, not here.
			NomeParametroSQL_internal = "@IndirizzoTO"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = IndirizzoTO

			NomeParametroSQL_internal = "@IndirizzoCC"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = IndirizzoCC

			NomeParametroSQL_internal = "@IndirizzoCCN"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = IndirizzoCCN

			NomeParametroSQL_internal = "@OggettoMail"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = OggettoMail

			NomeParametroSQL_internal = "@TestoMail"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = TestoMail

			NomeParametroSQL_internal = "@SwInviaMailSubito"
			TipoParametroSQL_internal = SqlDbType.Bit
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			' SwInviaMailSubito is a Bit whose meaning is decided by the procedure; this method
			' only forwards it.
			ParametroSQL_internal.Value = SwInviaMailSubito

		End If

		' *********************************
		' *** Esecuzione comando per SP ***
		' *********************************

		If Not ErroreFunzione_internal Then
			Try
				' An execution failure is recorded as error 1001 and the outputs are not read.
				CommandoSQL.ExecuteNonQuery()
			Catch ex As Exception
				ErroreFunzione_internal = True
				NumeroErrore_internal = 1001
				StringaErrore_internal = ex.Message
			End Try
		End If

		' **********************************
		' *** Lettura dei parametri d'usc***
		' **********************************

		If Not ErroreFunzione_internal Then
			' *** Parametro Di Ritorno
			Try
				' -1 here means the return code could not be converted; the message read that
				' follows replaces this exception text.
				NumeroErrore_internal = CommandoSQL.Parameters("@Ritorno").Value
			Catch ex As Exception
				NumeroErrore_internal = -1
				StringaErrore_internal = ex.Message
			End Try
			Try
				StringaErrore_internal = CommandoSQL.Parameters("@StringaErrore").Value
			Catch ex As Exception
				StringaErrore_internal = ""
			End Try

			' A positive code means success and 0 or less means error. The same
			' StringaDescrizioneErrore35 mapping then applies, keeping the server text only for -1
			' and -2.
			If NumeroErrore_internal > 0 Then
				ErroreFunzione_internal = False
			Else
				ErroreFunzione_internal = True
			End If

			' ** Messaggio di errore standard in base al codice
			If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
		End If

		' Closed here on every path that got past Open.
		ConnessioneSQL.Close()

	End Sub

	''' <summary>
	''' Queues an outgoing message through the procedure registered under
	''' SPMailAggiungiMessaggioACodaInUscita. It takes the same inputs as the test send plus a
	''' connector Guid and an HTML flag, and uses the same stage sequence and result decoding.
	''' </summary>
	Friend Sub SPMailAggiungiMessaggioACodaInUscita350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal GUIDConnettore As Guid, ByVal IndirizzoTO As String, ByVal IndirizzoCC As String, ByVal IndirizzoCCN As String, ByVal OggettoMail As String, ByVal TestoMail As String, _
		ByVal SwInviaComeHTML As Boolean, ByVal SwInviaMailSubito As Boolean)

		' The existence check and the stored-procedure command below both depend on this name.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPMailAggiungiMessaggioACodaInUscita).NomeOggetto

		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		Try
			ConnessioneSQL.Open()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
			' On a failed Open the method returns at once, with NumeroErrore_internal still 0.
			Exit Sub
		End Try

		' *******************************************
		' *** Verifica presenza stored procedure ***
		' ******************************************

		StringaSQL_internal = "Select * from Sysobjects"
		' object_id returns NULL when the procedure is absent, so no row matches.
		StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
		Dim CommandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
		Try
			TabellaSQL_internal = CommandoSQL.ExecuteReader()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try

		If Not ErroreFunzione_internal Then
			With TabellaSQL_internal
				' An empty reader is reported with the version-unavailable resource text.
				If .HasRows Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
				End If
				' Closing the reader frees the connection for the procedure call.
				.Close()
			End With
		End If

		' ***********************************
		' *** Composizione comando per SP ***
		' ***********************************

		If Not ErroreFunzione_internal Then
			Try
				' The command variable is rebuilt for the procedure call.
				CommandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
				CommandoSQL.CommandType = CommandType.StoredProcedure
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try
		End If

		' ************************
		' *** Imposta Parametri***
		' ************************
		If Not ErroreFunzione_internal Then
			' *** Parametri Di Ritorno
			NomeParametroSQL_internal = "@Ritorno"
			TipoParametroSQL_internal = SqlDbType.Int
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = 0
			ParametroSQL_internal.Direction = ParameterDirection.Output

			NomeParametroSQL_internal = "@StringaErrore"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			' The message output is capped at 4000 characters.
			ParametroSQL_internal.Size = 4000
			ParametroSQL_internal.Value = ""
			ParametroSQL_internal.Direction = ParameterDirection.Output

			' *** Parametri Obbligatori
			NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
			TipoParametroSQL_internal = SqlDbType.Bit
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = SwTestaDirittiEsecuzione

			NomeParametroSQL_internal = "@GUIDConnettore"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			' Guid is a value type, so this UniqueIdentifier parameter always carries a value
			' rather than being left unset.
			ParametroSQL_internal.Value = GUIDConnettore

			NomeParametroSQL_internal = "@IndirizzoTO"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = IndirizzoTO

			NomeParametroSQL_internal = "@IndirizzoCC"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = IndirizzoCC

			NomeParametroSQL_internal = "@IndirizzoCCN"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = IndirizzoCCN

			NomeParametroSQL_internal = "@OggettoMail"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = OggettoMail

			NomeParametroSQL_internal = "@TestoMail"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = TestoMail

			NomeParametroSQL_internal = "@SwInviaComeHTML"
			TipoParametroSQL_internal = SqlDbType.Bit
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			' SwInviaComeHTML is sent as Bit next to the body text; how the body is treated
			' depends on the procedure.
			ParametroSQL_internal.Value = SwInviaComeHTML

			NomeParametroSQL_internal = "@SwInviaMailSubito"
			TipoParametroSQL_internal = SqlDbType.Bit
			ParametroSQL_internal = CommandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = SwInviaMailSubito

		End If

		' *********************************
		' *** Esecuzione comando per SP ***
		' *********************************

		If Not ErroreFunzione_internal Then
			Try
				' Any exception becomes error 1001, and the output parameters are not read.
				CommandoSQL.ExecuteNonQuery()
			Catch ex As Exception
				ErroreFunzione_internal = True
				NumeroErrore_internal = 1001
				StringaErrore_internal = ex.Message
			End Try
		End If

		' **********************************
		' *** Lettura dei parametri d'usc***
		' **********************************

		If Not ErroreFunzione_internal Then
			' *** Parametro Di Ritorno
			Try
				' -1 signals a return code that could not be converted; the message read that
				' follows replaces this text.
				NumeroErrore_internal = CommandoSQL.Parameters("@Ritorno").Value
			Catch ex As Exception
				NumeroErrore_internal = -1
				StringaErrore_internal = ex.Message
			End Try
			Try
				StringaErrore_internal = CommandoSQL.Parameters("@StringaErrore").Value
			Catch ex As Exception
				StringaErrore_internal = ""
			End Try

			' Positive means success. The message is then replaced by StringaDescrizioneErrore35's
			' text unless the code is -1 or -2.
			If NumeroErrore_internal > 0 Then
				ErroreFunzione_internal = False
			Else
				ErroreFunzione_internal = True
			End If

			' ** Messaggio di errore standard in base al codice
			If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
		End If

		' Closes the connection on every path that got past Open, leaving the result fields for
		' the caller.
		ConnessioneSQL.Close()

	End Sub

End Class

' Wraps two stored procedures, one that creates or modifies a supplier and one that deletes it,
' behind the same call sequence. Each method opens its own connection and checks the system
' catalog that the procedure exists. It then binds two output parameters and the inputs, executes
' the procedure and reads the outputs back. Results are not returned but left in the class fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, which callers read
' after the call, so each call overwrites the previous outcome. Option Strict Off lets the Object
' values of the output parameters be assigned straight to the Integer and String fields.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.FunzioniComuni35

Partial Public Class SP35
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'       DICHIARAZIONI DELLE VARIABILI INTERNE, PRIVATE ALLA CLASSE   '

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'   Create or modify a supplier.                                                     '
	'   Returns a value less than zero if an error occurred,
	'   1001 if a low level error, like an integrity constraint violation occurred,
	'   or a value greater than zero in all other cases.                                 '
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Friend Sub SPFornitoreCreaOModifica350( _
			ByVal NomeServer As String,
			ByVal NomeDataBase As String,
			ByVal SwTestaDirittiEsecuzione As Boolean,
			ByVal SIDOrganizzazione As System.Guid,
			ByVal SIDFornitore As System.Guid,
			ByVal DescrizioneFornitore As String,
			ByVal SwDisabled As Boolean,
			ByVal Indirizzo As String,
			ByVal Telefono As String,
			ByVal eMail As String,
			ByVal SitoWeb As String,
			ByVal NoteFornitore As String,
			ByVal DescrizioneContrattoPredefinito As String,
			ByVal DescrizionePrioritàPredefinita As String,
			ByVal DescrizioneCoperturaPredefinita As String)

		' The procedure name is looked up from the schema by its object code and reused three
		' times: for the existence check, as the command text and as the key for the error
		' description lookup.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFornitoreCreaOModifica).NomeOggetto
		' The status fields belong to the class and survive between calls, so they are reset here;
		' a caller reading them after an early exit sees these values unless a later step changes
		' them.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		Dim Connessione As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Dim ErroreConnessione As Boolean

		Try
			Connessione.Open()

		Catch ex As Exception
			' On a failed open, NumeroErrore_internal stays 0 and only the flag and the exception
			' message report the failure.
			ErroreConnessione = True
			StringaErrore_internal = ex.Message
		End Try

		If ErroreConnessione = True Then
			'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
			'                                                         '
			'   La connessione al database non è riuscita: esce...    '
			'                                                         '
			'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
			ErroreFunzione_internal = True
			Exit Sub
		End If

		' object_id yields NULL for an unknown name, so the query returns no rows when the
		' procedure is missing from the connected database; only HasRows is inspected, never the
		' row contents.
		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

		Dim Comando As SqlCommand = New SqlCommand(StringaSQL_internal, Connessione)
		' The name is passed as a parameter and wrapped as [dbo].[name], so only the dbo schema is
		' checked.
		Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
		Try
			TabellaSQL_internal = Comando.ExecuteReader()

		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try

		If ErroreFunzione_internal = True Then
			'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
			'                                                           '
			'   Si è verificato un errore nell’esecuzione della stored  '
			'   procedure di test sull’esistenza della procedura.       '
			'                                                           '
			'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
			Connessione.Close()
			Exit Sub
		End If

		' TabellaSQL_internal is a class field shared with other methods; the reader is closed
		' before the stored procedure runs because SqlClient allows only one open reader per
		' connection unless multiple active result sets are enabled.
		With TabellaSQL_internal
			If .HasRows = True Then
				StringaErrore_internal = ""
				ErroreFunzione_internal = False

			Else
				ErroreFunzione_internal = True
				' A missing procedure is reported with a resource message rather than a database
				' error, so NumeroErrore_internal is still 0 here.
				StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
			End If
			.Close()

			If ErroreFunzione_internal = True Then
				''''''''''''''''''''''''''''''''''''''''''''''''''''''''
				'                                                      '
				'   La stored procedure non è disponibile: esce...    '
				'                                                      '
				''''''''''''''''''''''''''''''''''''''''''''''''''''''''
				Connessione.Close()
				Exit Sub
			End If
		End With

		Try
			' If building the command fails, the flag skips all parameter binding and execution,
			' and control falls through to the final Close.
			Comando = New SqlCommand(NomeComando_internal, Connessione)
			Comando.CommandType = CommandType.StoredProcedure

		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try
		'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
		'            PASSAGGIO DEI PARAMETRI ALLA STORED PROCEDURE                '
		'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
		If ErroreFunzione_internal = False Then

			''''''''''''''''''''''''''''''''''''
			'       PARAMETRI DI RITORNO       '
			''''''''''''''''''''''''''''''''''''
			NomeParametroSQL_internal = "@Ritorno"
			' @Ritorno carries the procedure's status code; it is seeded with 0, which the check
			' after execution treats as an error if the procedure never sets it.
			TipoParametroSQL_internal = SqlDbType.Int

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			ParametroSQL_internal.Value = 0
			ParametroSQL_internal.Direction = ParameterDirection.Output

			NomeParametroSQL_internal = "@StringaErrore"
			TipoParametroSQL_internal = SqlDbType.NVarChar

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			' SqlClient requires a nonzero Size for variable-length output parameters; without it
			' ExecuteNonQuery throws and the call would end with code 1001.
			ParametroSQL_internal.Size = 4000
			ParametroSQL_internal.Value = ""
			ParametroSQL_internal.Direction = ParameterDirection.Output

			''''''''''''''''''''''''''''''''''''
			'      PARAMETRI DI INGRESSO       '
			''''''''''''''''''''''''''''''''''''

			NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
			' Parameters are bound to the stored procedure by name, so the order of these Add
			' calls does not have to match the procedure's declaration.
			TipoParametroSQL_internal = SqlDbType.Bit

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			Comando.Parameters(NomeParametroSQL_internal).Value = _
					SwTestaDirittiEsecuzione

			NomeParametroSQL_internal = "@SIDOrganizzazione"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			Comando.Parameters(NomeParametroSQL_internal).Value = _
					SIDOrganizzazione

			NomeParametroSQL_internal = "@SIDFornitore"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			Comando.Parameters(NomeParametroSQL_internal).Value = _
					SIDFornitore

			NomeParametroSQL_internal = "@DescrizioneFornitore"
			' The description, address, phone, e-mail and web site are sent as VarChar, while the
			' notes and the three default descriptions further down are sent as NVarChar.
			TipoParametroSQL_internal = SqlDbType.VarChar

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			Comando.Parameters(NomeParametroSQL_internal).Value = _
					DescrizioneFornitore

			NomeParametroSQL_internal = "@SwDisabled"
			TipoParametroSQL_internal = SqlDbType.Bit

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			Comando.Parameters(NomeParametroSQL_internal).Value = _
					SwDisabled

			NomeParametroSQL_internal = "@Indirizzo"
			TipoParametroSQL_internal = SqlDbType.VarChar

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			Comando.Parameters(NomeParametroSQL_internal).Value = _
					Indirizzo

			NomeParametroSQL_internal = "@Telefono"
			TipoParametroSQL_internal = SqlDbType.VarChar

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			Comando.Parameters(NomeParametroSQL_internal).Value = _
					Telefono

			NomeParametroSQL_internal = "@eMail"
			TipoParametroSQL_internal = SqlDbType.VarChar

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			Comando.Parameters(NomeParametroSQL_internal).Value = _
					eMail

			NomeParametroSQL_internal = "@SitoWeb"
			TipoParametroSQL_internal = SqlDbType.VarChar

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			Comando.Parameters(NomeParametroSQL_internal).Value = _
					SitoWeb

			NomeParametroSQL_internal = "@NoteFornitore"
			TipoParametroSQL_internal = SqlDbType.NVarChar

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			Comando.Parameters(NomeParametroSQL_internal).Value = _
					NoteFornitore

			NomeParametroSQL_internal = "@DescrizioneContrattoPredefinito"
			TipoParametroSQL_internal = SqlDbType.NVarChar

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			Comando.Parameters(NomeParametroSQL_internal).Value = _
					DescrizioneContrattoPredefinito

			NomeParametroSQL_internal = "@DescrizionePrioritàPredefinita"
			TipoParametroSQL_internal = SqlDbType.NVarChar

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			Comando.Parameters(NomeParametroSQL_internal).Value = _
					DescrizionePrioritàPredefinita

			NomeParametroSQL_internal = "@DescrizioneCoperturaPredefinita"
			TipoParametroSQL_internal = SqlDbType.NVarChar

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			Comando.Parameters(NomeParametroSQL_internal).Value = _
					DescrizioneCoperturaPredefinita

			''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
			'     ESECUZIONE DELLA STORED PROCEDURE E CONTROLLO        '
			'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

			Try
				' Any exception from the server, such as a constraint violation raised during the
				' insert or update, lands here and becomes code 1001 with the raw exception
				' message.
				Comando.ExecuteNonQuery()

			Catch ex As Exception
				ErroreFunzione_internal = True
				NumeroErrore_internal = 1001
				StringaErrore_internal = ex.Message
			End Try

			' After an execution failure this block is skipped, so 1001 is never overwritten by
			' @Ritorno and its message is never replaced by the description lookup.
			If ErroreFunzione_internal = False Then
				'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
				' NELLA VARIABILE NUMEROERRORE_INTERNAL INSERIAMO IL VALORE DI  '
				' RITORNO DELLA STORED PROCEDURE:                               '
				'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
				Try
					' The implicit conversion from Object to Integer fails if the procedure leaves
					' @Ritorno NULL, and that case is recorded as -1 with the conversion message.
					NumeroErrore_internal = Comando.Parameters("@Ritorno").Value

				Catch ex As Exception
					NumeroErrore_internal = -1
					StringaErrore_internal = ex.Message
				End Try

				Try
					' A failure to read or convert the output text falls back to an empty message
					' rather than keeping the earlier one.
					StringaErrore_internal = Comando.Parameters("@StringaErrore").Value

				Catch ex As Exception
					StringaErrore_internal = ""
				End Try

				' Success is decided only by sign: for example a return of 5 clears the flag,
				' while 0 or -3 sets it; every positive code, whatever its meaning, leaves
				' ErroreFunzione_internal False.
				If NumeroErrore_internal > 0 Then
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
				End If

				' For -1 and -2 the message already gathered is kept; every other code, positive,
				' zero or negative, has its message replaced by the text that
				' StringaDescrizioneErrore35 returns for this procedure and code.
				If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
					StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
				End If
			End If
		End If
		' Reached on every path that got past the open, whether execution succeeded or failed, so
		' the connection is released before the method returns.
		Connessione.Close()

	End Sub
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'   Delete a supplier if no more linked "Prodotti (Fornitura)".                      '
	'   Returns a value less than zero if an error occurred,
	'   1,002 if there's at least one element linked to the supplier to be deleted,
	'   1,001 if a low level error occurred, or a value greater than zero in all other cases.                        '
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Friend Sub SPFornitoreElimina350( _
			ByVal NomeServer As String,
			ByVal NomeDataBase As String,
			ByVal SwTestaDirittiEsecuzione As Boolean,
			ByVal SIDOrganizzazione As System.Guid,
			ByVal SIDFornitore As System.Guid)

		' Same sequence as the create-or-modify method but for the delete procedure, with only the
		' organization and supplier identifiers as data inputs.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFornitoreElimina).NomeOggetto
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		Dim Connessione As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Dim ErroreConnessione As Boolean

		Try
			Connessione.Open()

		Catch ex As Exception
			' As in the other method, a failed open leaves NumeroErrore_internal at 0 and exits
			' before the catalog query.
			ErroreConnessione = True
			StringaErrore_internal = ex.Message
		End Try

		If ErroreConnessione = True Then
			'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
			'                                                         '
			'   La connessione al database non è riuscita: esce...    '
			'                                                         '
			'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
			ErroreFunzione_internal = True
			Exit Sub
		End If

		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

		Dim Comando As SqlCommand = New SqlCommand(StringaSQL_internal, Connessione)
		' The existence check again uses the name from the schema, wrapped in the dbo schema
		' brackets.
		Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
		Try
			TabellaSQL_internal = Comando.ExecuteReader()

		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try

		If ErroreFunzione_internal = True Then
			'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
			'                                                           '
			'   Si è verificato un errore nell’esecuzione della stored  '
			'   procedure di test sull’esistenza della procedura.       '
			'                                                           '
			'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
			Connessione.Close()
			Exit Sub
		End If

		' The reader must be closed here, before the delete command runs on the same connection.
		With TabellaSQL_internal
			If .HasRows = True Then
				StringaErrore_internal = ""
				ErroreFunzione_internal = False

			Else
				ErroreFunzione_internal = True
				' A procedure missing from this database version ends the call with the resource
				' message and code 0.
				StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
			End If
			.Close()

			If ErroreFunzione_internal = True Then
				''''''''''''''''''''''''''''''''''''''''''''''''''''''''
				'                                                      '
				'   La stored procedure non è disponibile: esce...    '
				'                                                      '
				''''''''''''''''''''''''''''''''''''''''''''''''''''''''
				Connessione.Close()
				Exit Sub
			End If
		End With

		Try
			' A failure here leaves the flag set, so binding and execution are skipped and only
			' the final Close runs.
			Comando = New SqlCommand(NomeComando_internal, Connessione)
			Comando.CommandType = CommandType.StoredProcedure

		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try
		'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
		'            PASSAGGIO DEI PARAMETRI ALLA STORED PROCEDURE                '
		'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
		If ErroreFunzione_internal = False Then

			''''''''''''''''''''''''''''''''''''
			'       PARAMETRI DI RITORNO       '
			''''''''''''''''''''''''''''''''''''
			NomeParametroSQL_internal = "@Ritorno"
			' Output status seeded with 0, so a procedure that never assigns it is reported as an
			' error by the sign test below.
			TipoParametroSQL_internal = SqlDbType.Int

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			ParametroSQL_internal.Value = 0
			ParametroSQL_internal.Direction = ParameterDirection.Output

			NomeParametroSQL_internal = "@StringaErrore"
			TipoParametroSQL_internal = SqlDbType.NVarChar

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			' The output message needs an explicit size; 4000 matches the largest non-max NVarChar
			' length.
			ParametroSQL_internal.Size = 4000
			ParametroSQL_internal.Value = ""
			ParametroSQL_internal.Direction = ParameterDirection.Output

			''''''''''''''''''''''''''''''''''''
			'      PARAMETRI DI INGRESSO       '
			''''''''''''''''''''''''''''''''''''

			NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
			TipoParametroSQL_internal = SqlDbType.Bit

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			' The remaining inputs identify the supplier to delete; the rule that blocks deletion
			' while linked items remain is applied inside the procedure, which reports it through
			' @Ritorno.
			Comando.Parameters(NomeParametroSQL_internal).Value = _
					SwTestaDirittiEsecuzione

			NomeParametroSQL_internal = "@SIDOrganizzazione"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			Comando.Parameters(NomeParametroSQL_internal).Value = _
					SIDOrganizzazione

			NomeParametroSQL_internal = "@SIDFornitore"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

			ParametroSQL_internal = Comando.Parameters.Add( _
				NomeParametroSQL_internal, _
				TipoParametroSQL_internal)

			Comando.Parameters(NomeParametroSQL_internal).Value = _
					SIDFornitore

			''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
			'     ESECUZIONE DELLA STORED PROCEDURE E CONTROLLO        '
			'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

			Try
				' Server exceptions during the delete become code 1001 and keep their raw message,
				' skipping the output reading below.
				Comando.ExecuteNonQuery()

			Catch ex As Exception
				ErroreFunzione_internal = True
				NumeroErrore_internal = 1001
				StringaErrore_internal = ex.Message
			End Try

			If ErroreFunzione_internal = False Then
				'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
				' NELLA VARIABILE NUMEROERRORE_INTERNAL INSERIAMO IL VALORE DI  '
				' RITORNO DELLA STORED PROCEDURE:                               '
				'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
				Try
					' A NULL @Ritorno cannot be converted to Integer and is recorded as -1 with
					' the conversion message.
					NumeroErrore_internal = Comando.Parameters("@Ritorno").Value

				Catch ex As Exception
					NumeroErrore_internal = -1
					StringaErrore_internal = ex.Message
				End Try

				Try
					' The procedure's own message is kept only for codes -1 and -2; otherwise it
					' is replaced below.
					StringaErrore_internal = Comando.Parameters("@StringaErrore").Value

				Catch ex As Exception
					StringaErrore_internal = ""
				End Try

				' Only the sign matters here too: a code such as 1002 is positive, so the flag is
				' cleared and callers must compare NumeroErrore_internal itself to tell that
				' outcome from a plain success.
				If NumeroErrore_internal > 0 Then
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
				End If

				If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
					' The lookup is keyed on the delete procedure's name, so the same number can
					' map to a different text than in the create-or-modify method.
					StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
				End If
			End If
		End If
		' Closes the connection on every path past a successful open, including the
		' failed-execution path.
		Connessione.Close()

	End Sub
End Class

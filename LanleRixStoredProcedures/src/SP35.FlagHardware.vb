' Calls four stored procedures on a fresh SqlConnection per call, each looked up by code through
' Schema_internal. Each method follows the same sequence: open the connection, confirm in
' Sysobjects that the procedure exists under dbo, bind two output parameters and the inputs, then
' run it with ExecuteNonQuery. Nothing is returned. The outcome is left in the instance fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, so a caller reads
' them after one call and before starting the next. A strictly positive @Ritorno means success;
' zero, a negative code or an exception from opening, checking or executing means failure.
Imports System.Data.SqlClient

Partial Public Class SP35

	''' <summary>
	''' Runs the procedure registered under SPFlag1HardwareElimina with the rights bit, the
	''' SIDOrganizzazione Guid and the SIDFlag1Hardware Guid, and reports through the shared error
	''' fields.
	''' </summary>
	Friend Sub SPFlag1HardwareElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, _
		ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag1Hardware As Guid)

		' The resolved name is used three times: as the object looked up in the dbo schema, as the
		' stored-procedure command text, and as the key for the error description at the end.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag1HardwareElimina).NomeOggetto
		' Flag and number are instance fields left over from the previous call, so they are reset
		' here; the message is not reset, but every exit path below assigns it.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0
		Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Dim Comando As SqlClient.SqlCommand

		' If the server cannot be reached, the method returns at once with the exception text and
		' NumeroErrore_internal stays 0.
		Try
			Connessione.Open()
		Catch Errore As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = Errore.Message
			Exit Sub
		End Try
		' Sysobjects yields one row when the procedure exists in dbo and none otherwise, so a
		' database lacking it gets a resource message instead of a SQL error.
		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

		Comando = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
		Try
			' If ExecuteReader throws, TabellaSQL_internal is not reassigned, and the error flag
			' keeps the With block below from touching it.
			TabellaSQL_internal = Comando.ExecuteReader()
		Catch ErrSql As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ErrSql.Message
		End Try
		If ErroreFunzione_internal = False Then
			With TabellaSQL_internal
				If .HasRows() = True Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
				End If
				' The reader must be closed before the procedure runs on this same connection,
				' because a SqlConnection allows only one open reader unless multiple active
				' result sets are enabled.
				.Close()
			End With
		End If
		If ErroreFunzione_internal = False Then
			Try
				' This new SqlCommand replaces the check query. With CommandType.StoredProcedure,
				' SqlClient calls the procedure by name and binds the parameters added below by
				' their names, which must match those the procedure declares.
				Comando = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
				Comando.CommandType = CommandType.StoredProcedure
			Catch ErrSql As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ErrSql.Message
			End Try
			If ErroreFunzione_internal = False Then
				' @Ritorno and @StringaErrore are filled by the procedure; their starting values 0
				' and empty string are overwritten once it completes.
				NomeParametroSQL_internal = "@Ritorno"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Value = 0
				ParametroSQL_internal.Direction = ParameterDirection.Output
				NomeParametroSQL_internal = "@StringaErrore"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' A Size is required because SqlClient rejects variable-length output parameters
				' without one; 4000 is the largest fixed NVarChar length.
				ParametroSQL_internal.Size = 4000
				ParametroSQL_internal.Value = ""
				ParametroSQL_internal.Direction = ParameterDirection.Output
				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
				NomeParametroSQL_internal = "@SIDOrganizzazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
				NomeParametroSQL_internal = "@SIDFlag1Hardware"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag1Hardware
				Try
					' A SQL error, including one raised inside the procedure, lands here as error
					' number 1001 with the exception text, and the output parameters are then not
					' read.
					Comando.ExecuteNonQuery()
				Catch ErrSql As Exception
					ErroreFunzione_internal = True
					NumeroErrore_internal = 1001
					StringaErrore_internal = ErrSql.Message
				End Try
				If ErroreFunzione_internal = False Then
					Try
						' A DBNull output cannot be converted by CInt, so that case falls into the
						' Catch and becomes code -1.
						NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
					Catch ErrSql As Exception
						NumeroErrore_internal = -1
						StringaErrore_internal = ErrSql.Message
					End Try
					Try
						StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
					Catch
						StringaErrore_internal = ""
					End Try
					' Success is a strictly positive code: @Ritorno = 3 clears the flag, while 0
					' or -2 leaves ErroreFunzione_internal True.
					If NumeroErrore_internal > 0 Then
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
					End If
					' Codes -1 and -2 keep the text already in StringaErrore_internal. Every other
					' code, including 0 and positive success codes, has its message replaced by
					' the description StringaDescrizioneErrore35 gives for this procedure and the
					' code cast to CodiciErrore35. For example, -2 keeps the procedure's own
					' @StringaErrore text, while 3 discards it.
					If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
						StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
					End If
				End If
			End If
		End If
		' Every path that reaches the end closes here; the only early Exit Sub happens before the
		' connection is open.
		Connessione.Close()
	End Sub
	''' <summary>
	''' Same sequence as SPFlag1HardwareElimina350 for the procedure under
	''' SPFlag2HardwareCreaOModifica, with two extra inputs: a description sent as VarChar and the
	''' SwDisabled bit.
	''' </summary>
	Friend Sub SPFlag2HardwareCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, _
		ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag2Hardware As Guid, ByVal DescrizioneFlag2Hardware As String, _
		ByVal SwDisabled As Boolean)

		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag2HardwareCreaOModifica).NomeOggetto
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0
		Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Dim Comando As SqlClient.SqlCommand

		Try
			Connessione.Open()
		Catch Errore As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = Errore.Message
			Exit Sub
		End Try
		' The existence check again: no row means the procedure is absent, and it is not called.
		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

		Comando = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
		Try
			TabellaSQL_internal = Comando.ExecuteReader()
		Catch ErrSql As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ErrSql.Message
		End Try
		If ErroreFunzione_internal = False Then
			With TabellaSQL_internal
				If .HasRows() = True Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
				End If
				' Closed so the connection is free for the procedure call below.
				.Close()
			End With
		End If
		If ErroreFunzione_internal = False Then
			Try
				Comando = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
				Comando.CommandType = CommandType.StoredProcedure
			Catch ErrSql As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ErrSql.Message
			End Try
			If ErroreFunzione_internal = False Then
				' The two output parameters come first, as in every method here; the procedure
				' writes its result code and message into them.
				NomeParametroSQL_internal = "@Ritorno"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Value = 0
				ParametroSQL_internal.Direction = ParameterDirection.Output
				NomeParametroSQL_internal = "@StringaErrore"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Size = 4000
				ParametroSQL_internal.Value = ""
				ParametroSQL_internal.Direction = ParameterDirection.Output
				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
				NomeParametroSQL_internal = "@SIDOrganizzazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
				NomeParametroSQL_internal = "@SIDFlag2Hardware"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag2Hardware
				' No Size is set on this input, so SqlClient derives the length from the string
				' value passed.
				NomeParametroSQL_internal = "@DescrizioneFlag2Hardware"
				TipoParametroSQL_internal = SqlDbType.VarChar
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = DescrizioneFlag2Hardware
				NomeParametroSQL_internal = "@SwDisabled"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SwDisabled

				Try
					Comando.ExecuteNonQuery()
				Catch ErrSql As Exception
					ErroreFunzione_internal = True
					' The 1001 code marks a failure raised by the call itself rather than a code
					' returned by the procedure, and it skips the description lookup.
					NumeroErrore_internal = 1001
					StringaErrore_internal = ErrSql.Message
				End Try
				If ErroreFunzione_internal = False Then
					Try
						NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
					Catch ErrSql As Exception
						NumeroErrore_internal = -1
						StringaErrore_internal = ErrSql.Message
					End Try
					Try
						StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
					Catch
						StringaErrore_internal = ""
					End Try
					' As above, only a code above zero counts as success.
					If NumeroErrore_internal > 0 Then
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
					End If
					' -1 and -2 keep the current message; any other code is replaced with the
					' looked-up description.
					If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
						StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
					End If
				End If
			End If
		End If
		Connessione.Close()
	End Sub
	''' <summary>
	''' Same sequence for the procedure under SPFlag2HardwareElimina, whose inputs besides the
	''' rights bit are the SIDOrganizzazione and SIDFlag2Hardware Guids.
	''' </summary>
	Friend Sub SPFlag2HardwareElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, _
		ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag2Hardware As Guid)

		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag2HardwareElimina).NomeOggetto
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0
		Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Dim Comando As SqlClient.SqlCommand

		Try
			Connessione.Open()
		Catch Errore As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = Errore.Message
			Exit Sub
		End Try
		' An absent procedure is reported with the same resource message used by the other
		' methods.
		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

		Comando = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
		Try
			TabellaSQL_internal = Comando.ExecuteReader()
		Catch ErrSql As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ErrSql.Message
		End Try
		If ErroreFunzione_internal = False Then
			With TabellaSQL_internal
				If .HasRows() = True Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
				End If
				' The reader is closed before the second command is built on the same connection.
				.Close()
			End With
		End If
		If ErroreFunzione_internal = False Then
			Try
				Comando = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
				Comando.CommandType = CommandType.StoredProcedure
			Catch ErrSql As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ErrSql.Message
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
				' Output strings need an explicit Size, here 4000 characters.
				ParametroSQL_internal.Size = 4000
				ParametroSQL_internal.Value = ""
				ParametroSQL_internal.Direction = ParameterDirection.Output
				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
				NomeParametroSQL_internal = "@SIDOrganizzazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
				NomeParametroSQL_internal = "@SIDFlag2Hardware"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag2Hardware
				Try
					Comando.ExecuteNonQuery()
				Catch ErrSql As Exception
					ErroreFunzione_internal = True
					' Exceptions from execution skip reading the outputs and the description
					' lookup.
					NumeroErrore_internal = 1001
					StringaErrore_internal = ErrSql.Message
				End Try
				If ErroreFunzione_internal = False Then
					Try
						NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
					Catch ErrSql As Exception
						NumeroErrore_internal = -1
						StringaErrore_internal = ErrSql.Message
					End Try
					Try
						StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
					Catch
						StringaErrore_internal = ""
					End Try
					' For example, @Ritorno = 1 clears the error flag, while 0 sets it.
					If NumeroErrore_internal > 0 Then
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
					End If
					' A code other than -1 and -2, such as 0 or 1, gets its message from
					' StringaDescrizioneErrore35.
					If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
						StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
					End If
				End If
			End If
		End If
		' Reached on every path after a successful Open.
		Connessione.Close()
	End Sub
	Friend Sub SPFlag3HardwareCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, _
		ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag3Hardware As Guid, ByVal DescrizioneFlag3Hardware As String, _
		ByVal SwDisabled As Boolean)

		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag3HardwareCreaOModifica).NomeOggetto
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0
		Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Dim Comando As SqlClient.SqlCommand

		Try
			Connessione.Open()
		Catch Errore As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = Errore.Message
			Exit Sub
		End Try
		StringaSQL_internal = "Select * from Sysobjects"
		' The procedure name is embedded in the object_id lookup, so the check and the later call
		' refer to the same dbo object.
		StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

		Comando = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
		Try
			TabellaSQL_internal = Comando.ExecuteReader()
		Catch ErrSql As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ErrSql.Message
		End Try
		If ErroreFunzione_internal = False Then
			With TabellaSQL_internal
				If .HasRows() = True Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
				End If
				' The reader must be closed before ExecuteNonQuery can use the connection.
				.Close()
			End With
		End If
		If ErroreFunzione_internal = False Then
			Try
				Comando = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
				Comando.CommandType = CommandType.StoredProcedure
			Catch ErrSql As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ErrSql.Message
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
				ParametroSQL_internal.Size = 4000
				ParametroSQL_internal.Value = ""
				ParametroSQL_internal.Direction = ParameterDirection.Output
				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
				NomeParametroSQL_internal = "@SIDOrganizzazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
				NomeParametroSQL_internal = "@SIDFlag3Hardware"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag3Hardware
				' The description goes as VarChar, with its length taken from the value.
				NomeParametroSQL_internal = "@DescrizioneFlag3Hardware"
				TipoParametroSQL_internal = SqlDbType.VarChar
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = DescrizioneFlag3Hardware
				NomeParametroSQL_internal = "@SwDisabled"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SwDisabled

				Try
					Comando.ExecuteNonQuery()
				Catch ErrSql As Exception
					ErroreFunzione_internal = True
					' A failure here leaves NumeroErrore_internal at 1001 with the exception text
					' as the message.
					NumeroErrore_internal = 1001
					StringaErrore_internal = ErrSql.Message
				End Try
				If ErroreFunzione_internal = False Then
					Try
						NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
					Catch ErrSql As Exception
						' -1 here also skips the description lookup at the end.
						NumeroErrore_internal = -1
						StringaErrore_internal = ErrSql.Message
					End Try
					Try
						StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
					Catch
						StringaErrore_internal = ""
					End Try
					' Zero and negative codes are failures.
					If NumeroErrore_internal > 0 Then
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
					End If
					If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
						' The lookup uses this procedure's name, so the same code can map to
						' different texts for different procedures.
						StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
					End If
				End If
			End If
		End If
		' The connection is closed on every path after Open succeeded.
		Connessione.Close()
	End Sub
End Class

' Each of the four routines here adds one log line through a database stored procedure and reports
' the outcome in the class-level fields ErroreFunzione, NumeroErrore and StringaErrore rather than
' through a return value. Every routine follows the same order: resolve the procedure name from
' Schema, open a connection built by StringaConnessione, confirm the procedure exists under dbo,
' bind the parameters, execute, then translate the procedure's @Ritorno code. The routines differ
' only in which procedure they target and how they turn the code into text. The 300 routines pick
' fixed resource messages with a Select Case, and the 303 routines defer to
' StringaDescrizioneErrore30. Callers must read the status fields right after the call, because
' the next call resets them.
Imports System.Data.SqlClient
Imports LanleRix.Configurazione

Partial Public Class SP30

	Friend Sub SPBrariDexLogAggiungiLinea300(ByVal Server As String, _
										ByVal DataBase As String, _
										ByVal ServerConnettore As String, _
										ByVal ServizioNT As String, _
										ByVal NumeroIndent As Byte, _
										ByVal CodiceRiga As Byte, _
										ByVal TestoRiga As String, _
										ByVal TipoOggetto As Byte, _
										ByVal NomeOggetto As String)

		' NomeComando is shared class state, so it holds this procedure's name until another
		' routine overwrites it; the later existence check and the command both read it.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPBrariDexLogAggiungiLinea).NomeOggetto

		' Resetting the status fields first means that a value left over from an earlier call is
		' never reported as this call's result.
		ErroreFunzione = False
		NumeroErrore = 0

		' If Open fails, control skips the whole block and ends at the final ErroreFunzione =
		' True, so the connection is closed only on the path where it was opened.
		Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
		Dim Comando As SqlCommand

		Try
			Connessione.Open()
		Catch EX As Exception
			ErroreFunzione = True
			StringaErrore = EX.Message
		End Try

		If ErroreFunzione = False Then

			' Looks the procedure up in sysobjects. The name is passed as a parameter and wrapped
			' as "[dbo].[" & NomeComando & "]", so a name such as X becomes [dbo].[X] before
			' object_id resolves it.
			StringaSQL = "Select * from Sysobjects"
			StringaSQL += " where id = object_id(@NomeOggettoSQL)"

			Comando = New SqlCommand(StringaSQL, Connessione)
			Comando.Parameters.Add("@NomeOggettoSQL", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

			Try
				TabellaSQL = Comando.ExecuteReader
			Catch EX As Exception
				ErroreFunzione = True
				StringaErrore = EX.Message
			End Try

			If ErroreFunzione = False Then
				With TabellaSQL
					' A row means the procedure exists. No row means this database lacks it, which
					' is reported as unavailable for this version, and the execution steps are
					' skipped.
					If .HasRows Then
						StringaErrore = ""
						ErroreFunzione = False
					Else
						StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
						ErroreFunzione = True
					End If
					' The reader must be closed before the same connection runs the stored
					' procedure, because a SqlConnection normally allows only one open reader at a
					' time.
					.Close()
				End With
			End If

			If ErroreFunzione = False Then

				Try
					' The same Comando variable is reused, now bound to the procedure name, and
					' CommandType.StoredProcedure makes the name run as a call rather than as SQL
					' text.
					Comando = New SqlCommand(NomeComando, Connessione)
					Comando.CommandType = CommandType.StoredProcedure
				Catch EX As Exception
					ErroreFunzione = True
					StringaErrore = EX.Message
				End Try

				If ErroreFunzione = False Then

					' @Ritorno is an output parameter that carries the procedure's status code.
					' The code is read back after execution and decides success.
					NomeParametroSQL = "@Ritorno"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = 0
					ParametroSQL.Direction = ParameterDirection.Output

					' @StringaErrore is an output parameter of up to 4000 characters; without an
					' explicit Size, an output NVarChar parameter cannot receive the text.
					NomeParametroSQL = "@StringaErrore"
					TipoParametroSQL = SqlDbType.NVarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Size = 4000
					ParametroSQL.Value = ""
					ParametroSQL.Direction = ParameterDirection.Output

					' The Char inputs set no Size, so each one takes its length from the string
					' passed in. The Byte arguments map onto TinyInt, whose range of 0 to 255
					' matches Byte exactly.
					NomeParametroSQL = "@NomeServerConnettore"
					TipoParametroSQL = SqlDbType.Char
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = ServerConnettore

					NomeParametroSQL = "@NomeServizioNT"
					TipoParametroSQL = SqlDbType.Char
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = ServizioNT

					NomeParametroSQL = "@Indent"
					TipoParametroSQL = SqlDbType.TinyInt
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = NumeroIndent

					NomeParametroSQL = "@CodiceRiga"
					TipoParametroSQL = SqlDbType.TinyInt
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = CodiceRiga

					NomeParametroSQL = "@RigaLog"
					TipoParametroSQL = SqlDbType.Char
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = TestoRiga

					NomeParametroSQL = "@TipoOggetto"
					TipoParametroSQL = SqlDbType.TinyInt
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = TipoOggetto

					NomeParametroSQL = "@NomeOggetto"
					TipoParametroSQL = SqlDbType.Char
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = NomeOggetto

					Try
						' ExecuteNonQuery is used because the output parameters, not a result set,
						' carry the outcome.
						Comando.ExecuteNonQuery()
					Catch EX As Exception
						' A failure while executing is tagged with NumeroErrore 1001, which sets
						' it apart from the codes the procedure itself returns.
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = EX.Message
					End Try

					If ErroreFunzione = False Then

						' The output values are filled in only after execution, so they are read
						' here and not before.
						NumeroErrore = Comando.Parameters("@Ritorno").Value
						' If the procedure leaves @StringaErrore NULL, converting DBNull to String
						' throws, and the catch turns that into an empty string.
						Try
							StringaErrore = Comando.Parameters("@StringaErrore").Value
						Catch exc As Exception
							StringaErrore = ""
						End Try
						' Only positive codes count as success. For example, 1 is success, while
						' 0, -1 or -3 mark the call as failed.
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						' Codes without a Case keep the procedure's own @StringaErrore text, so a
						' return of -2 reports whatever the procedure wrote.
						Select Case NumeroErrore
							Case 1
								StringaErrore = My.Resources.Riga_log_aggiunta_correttamente
							Case -3
								' Appends the target as Server\DataBase, so Server SRV and
								' DataBase DB give a message ending in " SRV\DB.".
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_connettore_di_questo_tipo_è_già_registrato_nel_database & " " & Server & "\" & DataBase & "."
						End Select

					End If

				End If

			End If

			' The Return keeps the trailing ErroreFunzione = True from overriding the status set
			' above; that line runs only when Open failed.
			Connessione.Close()
			Return

		End If

		ErroreFunzione = True

	End Sub

	''' <summary>
	''' Calls the same BrariDex procedure as the 300 routine and binds the same parameters, but
	''' builds the message through StringaDescrizioneErrore30 rather than fixed resources.
	''' </summary>
	Friend Sub SPBrariDexLogAggiungiLinea303(ByVal Server As String, _
										ByVal DataBase As String, _
										ByVal ServerConnettore As String, _
										ByVal ServizioNT As String, _
										ByVal NumeroIndent As Byte, _
										ByVal CodiceRiga As Byte, _
										ByVal TestoRiga As String, _
										ByVal TipoOggetto As Byte, _
										ByVal NomeOggetto As String)

		' Resolves the same schema entry as the 300 routine, so the two differ only in how the
		' result is described.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPBrariDexLogAggiungiLinea).NomeOggetto

		ErroreFunzione = False
		NumeroErrore = 0

		Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
		Dim Comando As SqlCommand

		Try
			Connessione.Open()
		Catch EX As Exception
			ErroreFunzione = True
			StringaErrore = EX.Message
		End Try

		If ErroreFunzione = False Then

			StringaSQL = "Select * from Sysobjects"
			StringaSQL += " where id = object_id(@NomeOggettoSQL)"

			Comando = New SqlCommand(StringaSQL, Connessione)
			Comando.Parameters.Add("@NomeOggettoSQL", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

			Try
				TabellaSQL = Comando.ExecuteReader
			Catch EX As Exception
				ErroreFunzione = True
				StringaErrore = EX.Message
			End Try

			If ErroreFunzione = False Then
				With TabellaSQL
					If .HasRows Then
						StringaErrore = ""
						ErroreFunzione = False
					Else
						StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
						ErroreFunzione = True
					End If
					.Close()
				End With
			End If

			If ErroreFunzione = False Then

				Try
					Comando = New SqlCommand(NomeComando, Connessione)
					Comando.CommandType = CommandType.StoredProcedure
				Catch EX As Exception
					ErroreFunzione = True
					StringaErrore = EX.Message
				End Try

				If ErroreFunzione = False Then

					NomeParametroSQL = "@Ritorno"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = 0
					ParametroSQL.Direction = ParameterDirection.Output

					NomeParametroSQL = "@StringaErrore"
					TipoParametroSQL = SqlDbType.NVarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Size = 4000
					ParametroSQL.Value = ""
					ParametroSQL.Direction = ParameterDirection.Output

					NomeParametroSQL = "@NomeServerConnettore"
					TipoParametroSQL = SqlDbType.Char
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = ServerConnettore

					NomeParametroSQL = "@NomeServizioNT"
					TipoParametroSQL = SqlDbType.Char
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = ServizioNT

					NomeParametroSQL = "@Indent"
					TipoParametroSQL = SqlDbType.TinyInt
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = NumeroIndent

					NomeParametroSQL = "@CodiceRiga"
					TipoParametroSQL = SqlDbType.TinyInt
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = CodiceRiga

					NomeParametroSQL = "@RigaLog"
					TipoParametroSQL = SqlDbType.Char
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = TestoRiga

					NomeParametroSQL = "@TipoOggetto"
					TipoParametroSQL = SqlDbType.TinyInt
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = TipoOggetto

					NomeParametroSQL = "@NomeOggetto"
					TipoParametroSQL = SqlDbType.Char
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = NomeOggetto

					Try
						Comando.ExecuteNonQuery()
					Catch EX As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = EX.Message
					End Try

					If ErroreFunzione = False Then

						' As in the 300 routine, the status code and the procedure's text are read
						' only after ExecuteNonQuery has filled the output parameters.
						NumeroErrore = Comando.Parameters("@Ritorno").Value
						Try
							StringaErrore = Comando.Parameters("@StringaErrore").Value
						Catch exc As Exception
							StringaErrore = ""
						End Try
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						' For codes -1 and -2, the procedure's own @StringaErrore text is kept.
						' Any other code, success included, is replaced by the description lookup,
						' so a return of 1 gets its text from StringaDescrizioneErrore30.
						If NumeroErrore <> -1 And _
							NumeroErrore <> -2 Then
							' The lookup is keyed on both the procedure name and the code, so the
							' same number can describe different outcomes for different
							' procedures.
							StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
						End If

					End If

				End If

			End If

			' The connection is closed only on the path where it opened, and the early Return
			' keeps the status set above intact.
			Connessione.Close()
			Return

		End If

		ErroreFunzione = True

	End Sub

	Friend Sub SPDormeNixLogAggiungiLinea300(ByVal Server As String, _
										ByVal DataBase As String, _
										ByVal ServerConnettore As String, _
										ByVal ServizioNT As String, _
										ByVal NumeroIndent As Byte, _
										ByVal CodiceRiga As Byte, _
										ByVal TestoRiga As String, _
										ByVal TipoOggetto As Byte, _
										ByVal NomeOggetto As String)

		' Uses the DormeNix entry of CodiceOggetto30, so the existence check and the call both
		' target that procedure.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDormeNixLogAggiungiLinea).NomeOggetto

		ErroreFunzione = False
		NumeroErrore = 0

		Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
		Dim Comando As SqlCommand

		Try
			Connessione.Open()
		Catch EX As Exception
			ErroreFunzione = True
			StringaErrore = EX.Message
		End Try

		If ErroreFunzione = False Then

			StringaSQL = "Select * from Sysobjects"
			StringaSQL += " where id = object_id(@NomeOggettoSQL)"

			Comando = New SqlCommand(StringaSQL, Connessione)
			Comando.Parameters.Add("@NomeOggettoSQL", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

			Try
				TabellaSQL = Comando.ExecuteReader
			Catch EX As Exception
				ErroreFunzione = True
				StringaErrore = EX.Message
			End Try

			If ErroreFunzione = False Then
				With TabellaSQL
					If .HasRows Then
						StringaErrore = ""
						ErroreFunzione = False
					Else
						StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
						ErroreFunzione = True
					End If
					.Close()
				End With
			End If

			If ErroreFunzione = False Then

				Try
					Comando = New SqlCommand(NomeComando, Connessione)
					Comando.CommandType = CommandType.StoredProcedure
				Catch EX As Exception
					ErroreFunzione = True
					StringaErrore = EX.Message
				End Try

				If ErroreFunzione = False Then

					' @Ritorno is the only output value bound here, and it alone carries the
					' outcome back.
					NomeParametroSQL = "@Ritorno"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = 0
					ParametroSQL.Direction = ParameterDirection.Output

					' Without an @StringaErrore parameter, the text left after a successful
					' existence check is the empty string set there; it survives for any code not
					' handled below.
					NomeParametroSQL = "@NomeServerConnettore"
					TipoParametroSQL = SqlDbType.Char
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = ServerConnettore

					NomeParametroSQL = "@NomeServizioNT"
					TipoParametroSQL = SqlDbType.Char
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = ServizioNT

					NomeParametroSQL = "@Indent"
					TipoParametroSQL = SqlDbType.TinyInt
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = NumeroIndent

					NomeParametroSQL = "@CodiceRiga"
					TipoParametroSQL = SqlDbType.TinyInt
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = CodiceRiga

					NomeParametroSQL = "@RigaLog"
					TipoParametroSQL = SqlDbType.Char
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = TestoRiga

					NomeParametroSQL = "@TipoOggetto"
					TipoParametroSQL = SqlDbType.TinyInt
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = TipoOggetto

					NomeParametroSQL = "@NomeOggetto"
					TipoParametroSQL = SqlDbType.Char
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = NomeOggetto

					Try
						Comando.ExecuteNonQuery()
					Catch EX As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = EX.Message
					End Try

					If ErroreFunzione = False Then

						' The positive-means-success rule is the same as in the sibling routines,
						' so a return of 0 also marks a failure.
						NumeroErrore = Comando.Parameters("@Ritorno").Value
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						' With no procedure text to fall back on, -1 gets a generic resource
						' message. A code such as -2 leaves StringaErrore empty while
						' ErroreFunzione is True.
						Select Case NumeroErrore
							Case 1
								StringaErrore = My.Resources.Riga_log_aggiunta_correttamente
							Case -1
								StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case -3
								' Appends the target server and database, as in the BrariDex
								' routine.
								StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_connettore_di_questo_tipo_è_già_registrato_nel_database & " " & Server & "\" & DataBase & "."
						End Select

					End If

				End If

			End If

			Connessione.Close()
			Return

		End If

		ErroreFunzione = True

	End Sub

	Friend Sub SPDormeNixLogAggiungiLinea303(ByVal Server As String, _
										ByVal DataBase As String, _
										ByVal ServerConnettore As String, _
										ByVal ServizioNT As String, _
										ByVal NumeroIndent As Byte, _
										ByVal CodiceRiga As Byte, _
										ByVal TestoRiga As String, _
										ByVal TipoOggetto As Byte, _
										ByVal NomeOggetto As String)

		NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDormeNixLogAggiungiLinea).NomeOggetto

		ErroreFunzione = False
		NumeroErrore = 0

		Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
		Dim Comando As SqlCommand

		Try
			Connessione.Open()
		Catch EX As Exception
			ErroreFunzione = True
			StringaErrore = EX.Message
		End Try

		If ErroreFunzione = False Then

			StringaSQL = "Select * from Sysobjects"
			StringaSQL += " where id = object_id(@NomeOggettoSQL)"

			Comando = New SqlCommand(StringaSQL, Connessione)
			Comando.Parameters.Add("@NomeOggettoSQL", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

			Try
				TabellaSQL = Comando.ExecuteReader
			Catch EX As Exception
				ErroreFunzione = True
				StringaErrore = EX.Message
			End Try

			If ErroreFunzione = False Then
				With TabellaSQL
					If .HasRows Then
						StringaErrore = ""
						ErroreFunzione = False
					Else
						StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
						ErroreFunzione = True
					End If
					.Close()
				End With
			End If

			If ErroreFunzione = False Then

				Try
					Comando = New SqlCommand(NomeComando, Connessione)
					Comando.CommandType = CommandType.StoredProcedure
				Catch EX As Exception
					ErroreFunzione = True
					StringaErrore = EX.Message
				End Try

				If ErroreFunzione = False Then

					NomeParametroSQL = "@Ritorno"
					TipoParametroSQL = SqlDbType.Int
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Value = 0
					ParametroSQL.Direction = ParameterDirection.Output

					' This variant reads the procedure's text back, so codes -1 and -2 can report
					' the procedure's own message.
					NomeParametroSQL = "@StringaErrore"
					TipoParametroSQL = SqlDbType.NVarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					ParametroSQL.Size = 4000
					ParametroSQL.Value = ""
					ParametroSQL.Direction = ParameterDirection.Output

					NomeParametroSQL = "@NomeServerConnettore"
					TipoParametroSQL = SqlDbType.Char
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = ServerConnettore

					NomeParametroSQL = "@NomeServizioNT"
					TipoParametroSQL = SqlDbType.Char
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = ServizioNT

					NomeParametroSQL = "@Indent"
					TipoParametroSQL = SqlDbType.TinyInt
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = NumeroIndent

					NomeParametroSQL = "@CodiceRiga"
					TipoParametroSQL = SqlDbType.TinyInt
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = CodiceRiga

					NomeParametroSQL = "@RigaLog"
					TipoParametroSQL = SqlDbType.Char
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = TestoRiga

					NomeParametroSQL = "@TipoOggetto"
					TipoParametroSQL = SqlDbType.TinyInt
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = TipoOggetto

					NomeParametroSQL = "@NomeOggetto"
					TipoParametroSQL = SqlDbType.Char
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = NomeOggetto

					Try
						' A thrown exception sets NumeroErrore to 1001 and skips the output reads,
						' so StringaErrore holds the exception message instead.
						Comando.ExecuteNonQuery()
					Catch EX As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = EX.Message
					End Try

					If ErroreFunzione = False Then

						NumeroErrore = Comando.Parameters("@Ritorno").Value
						Try
							StringaErrore = Comando.Parameters("@StringaErrore").Value
						Catch exc As Exception
							StringaErrore = ""
						End Try
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						' The And here evaluates both comparisons, which has no side effects
						' because they only compare integers. Any code other than -1 or -2 is
						' passed to the description lookup.
						If NumeroErrore <> -1 And _
							NumeroErrore <> -2 Then
							StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
						End If

					End If

				End If

			End If

			' The connection opened above is closed here before returning, after either success or
			' a procedure-level failure.
			Connessione.Close()
			Return

		End If

		' Reached only when Open threw, and leaves StringaErrore holding that exception's message.
		ErroreFunzione = True

	End Sub

End Class

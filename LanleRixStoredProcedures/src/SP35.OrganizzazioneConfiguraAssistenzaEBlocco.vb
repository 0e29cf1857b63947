' Wraps three organization-level stored procedures, one per method, and each follows the same
' sequence. It resolves the procedure's real name from the schema by its code, opens a connection
' and confirms that the object exists under dbo. It then binds the shared output parameters plus
' the call-specific inputs, executes the procedure and translates its return code. No method
' returns a value: each writes ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, which the caller reads afterwards and the next call overwrites. The
' command name, SQL text, reader and current parameter also live in shared fields, so calls on one
' instance must not overlap.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Dichiarazioni"

#End Region

	''' <summary>
	''' Sends the flags and minute limits for calls without supplier and contract to the stored
	''' procedure for one organization. Each Boolean goes as bit and each Short as smallint. On exit
	''' ErroreFunzione_internal is False only when every step succeeded and the procedure returned a
	''' positive code.
	''' </summary>
	Friend Sub SPOrganizzazioneConfiguraChiamateSenzaFornitoreEContratto350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate As Boolean, ByVal ChiamateSenzaFornitoreEContrattoConsentiChiamateDipendenti As Boolean, ByVal ChiamateSenzaFornitoreEContrattoConsentiRiaperturaChiamate As Boolean, ByVal ChiamateSenzaFornitoreEContrattoMinutiPerRiaperturaChiamataUtente As Short, ByVal ChiamateSenzaFornitoreEContrattoConsentiAnnullamentoChiamate As Boolean, ByVal ChiamateSenzaFornitoreEContrattoMinutiPerAnnullamentoChiamataUtente As Short, ByVal ChiamateSenzaFornitoreEContrattoConsentiLavorazioneChiamateMultipla As Boolean, ByVal ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavorati As Boolean, ByVal ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavoratiMinutiMax As Short, ByVal ChiamateSenzaFornitoreEContrattoConsentiValutazioneChiamate As Boolean, ByVal ChiamateSenzaFornitoreEContrattoMinutiPerValutazioneChiamataUtente As Short)

		Dim Conn As SqlConnection
		Dim Cmd As SqlCommand
		' Local flag for a failed Open only; it starts False and keeps that failure apart from
		' ErroreFunzione_internal until the final Else.
		Dim SwErrore As Boolean

		'Ricava il nome reale della stored
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPOrganizzazioneConfiguraChiamateSenzaFornitoreEContratto).NomeOggetto

		' Reset before any step so that a result from an earlier call cannot leak into this one;
		' StringaErrore_internal is not reset but is written by whichever step runs last on every
		' path.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		'Apre la connessione al database
		Conn = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		' A failed Open is recorded only in SwErrore and the message, so NumeroErrore_internal
		' stays 0 on this path.
		Try
			Conn.Open()
		Catch exc As Exception
			SwErrore = True
			StringaErrore_internal = exc.Message
		End Try

		If SwErrore = False Then

			'Test se la procedura richiesta esiste
			StringaSQL_internal = "Select * from Sysobjects"
			' object_id returns NULL for an unknown name, so the query yields no rows when the
			' procedure is absent from this database; the name goes in as a parameter, bracketed
			' with the dbo schema.
			StringaSQL_internal += " where id = object_id(@NomeOggetto)"

			Cmd = New SqlCommand(StringaSQL_internal, Conn)
			Cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
			Try
				' If the query throws, the reader field is not reassigned, which is why the With
				' block below is guarded by the error flag.
				TabellaSQL_internal = Cmd.ExecuteReader()
			Catch exc As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = exc.Message
			End Try

			If ErroreFunzione_internal = False Then
				With TabellaSQL_internal
					' Only the presence of a row matters and no column is read; absence sets the
					' resource text and skips every later step.
					If .HasRows = True Then
						StringaErrore_internal = ""
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
						StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If

					' The reader must be closed before the stored procedure runs on the same
					' connection, since a SqlConnection without multiple active result sets allows
					' only one open reader.
					.Close()
				End With
			End If

			If ErroreFunzione_internal = False Then
				'Crea il comando 
				Try
					' With CommandType.StoredProcedure, SqlClient binds the parameters below by
					' name rather than by position, so each name must match the procedure's
					' declaration exactly.
					Cmd = New SqlCommand(NomeComando_internal, Conn)
					Cmd.CommandType = CommandType.StoredProcedure
				Catch exc As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = exc.Message
				End Try

				'Valorizza il parametro con il codice dell'organizzazione
				If ErroreFunzione_internal = False Then
					'Valorizza i parametri di input
					'Codice di ritorno
					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = SqlDbType.Int
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					' Marked Output so that the procedure's return code comes back in this
					' parameter after execution; the 0 is only the value sent in.
					ParametroSQL_internal.Direction = ParameterDirection.Output

					'Stringa errore
					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' An output nvarchar needs an explicit Size, because the empty initial value
					' alone would give a size of zero and execution would fail.
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output

					'Testa Se deve solo restituire i diritti di esecuzione o eseguire effettivamente la stored procedure
					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' From here on values are set through the collection by name; that is the same
					' parameter object just returned by Add.
					Cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

					'Codice Organizzazione
					NomeParametroSQL_internal = "@SIDOrganizzazione"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

					'ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate
					NomeParametroSQL_internal = "@ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Cmd.Parameters(NomeParametroSQL_internal).Value = ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate

					'ChiamateSenzaFornitoreEContrattoConsentiChiamateDipendenti
					NomeParametroSQL_internal = "@ChiamateSenzaFornitoreEContrattoConsentiChiamateDipendenti"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Cmd.Parameters(NomeParametroSQL_internal).Value = ChiamateSenzaFornitoreEContrattoConsentiChiamateDipendenti

					'ChiamateSenzaFornitoreEContrattoConsentiRiaperturaChiamate
					NomeParametroSQL_internal = "@ChiamateSenzaFornitoreEContrattoConsentiRiaperturaChiamate"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Cmd.Parameters(NomeParametroSQL_internal).Value = ChiamateSenzaFornitoreEContrattoConsentiRiaperturaChiamate

					'ChiamateSenzaFornitoreEContrattoMinutiPerRiaperturaChiamataUtente
					NomeParametroSQL_internal = "@ChiamateSenzaFornitoreEContrattoMinutiPerRiaperturaChiamataUtente"
					TipoParametroSQL_internal = SqlDbType.SmallInt
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' No range check is made here; a zero or negative minute count is passed
					' through unchanged and any validation rests with the procedure.
					Cmd.Parameters(NomeParametroSQL_internal).Value = ChiamateSenzaFornitoreEContrattoMinutiPerRiaperturaChiamataUtente

					'ChiamateSenzaFornitoreEContrattoConsentiAnnullamentoChiamate
					NomeParametroSQL_internal = "@ChiamateSenzaFornitoreEContrattoConsentiAnnullamentoChiamate"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Cmd.Parameters(NomeParametroSQL_internal).Value = ChiamateSenzaFornitoreEContrattoConsentiAnnullamentoChiamate

					'ChiamateSenzaFornitoreEContrattoMinutiPerAnnullamentoChiamataUtente
					NomeParametroSQL_internal = "@ChiamateSenzaFornitoreEContrattoMinutiPerAnnullamentoChiamataUtente"
					TipoParametroSQL_internal = SqlDbType.SmallInt
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Cmd.Parameters(NomeParametroSQL_internal).Value = ChiamateSenzaFornitoreEContrattoMinutiPerAnnullamentoChiamataUtente

					'ChiamateSenzaFornitoreEContrattoConsentiLavorazioneChiamateMultipla
					NomeParametroSQL_internal = "@ChiamateSenzaFornitoreEContrattoConsentiLavorazioneChiamateMultipla"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Cmd.Parameters(NomeParametroSQL_internal).Value = ChiamateSenzaFornitoreEContrattoConsentiLavorazioneChiamateMultipla

					'ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavorati
					NomeParametroSQL_internal = "@ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavorati"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Cmd.Parameters(NomeParametroSQL_internal).Value = ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavorati

					'ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavoratiMinutiMax
					NomeParametroSQL_internal = "@ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavoratiMinutiMax"
					TipoParametroSQL_internal = SqlDbType.SmallInt
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' Passed as is like the other minute values; the cap only reaches the
					' procedure and is not applied in this code.
					Cmd.Parameters(NomeParametroSQL_internal).Value = ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavoratiMinutiMax

					'ChiamateSenzaFornitoreEContrattoConsentiValutazioneChiamate
					NomeParametroSQL_internal = "@ChiamateSenzaFornitoreEContrattoConsentiValutazioneChiamate"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Cmd.Parameters(NomeParametroSQL_internal).Value = ChiamateSenzaFornitoreEContrattoConsentiValutazioneChiamate

					'ChiamateSenzaFornitoreEContrattoMinutiPerValutazioneChiamataUtente
					NomeParametroSQL_internal = "@ChiamateSenzaFornitoreEContrattoMinutiPerValutazioneChiamataUtente"
					TipoParametroSQL_internal = SqlDbType.SmallInt
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Cmd.Parameters(NomeParametroSQL_internal).Value = ChiamateSenzaFornitoreEContrattoMinutiPerValutazioneChiamataUtente

					' Any exception during execution, including an error raised inside the
					' procedure, sets the fixed code 1001 and the exception text; the translation
					' below is then skipped, so that text is what the caller sees.
					Try
						'Esegue il comando
						Cmd.ExecuteNonQuery()
					Catch exc As Exception
						ErroreFunzione_internal = True
						NumeroErrore_internal = 1001
						StringaErrore_internal = exc.Message
					End Try

					If ErroreFunzione_internal = False Then
						Try
							' The cast fails when the output is DBNull, for instance if the
							' procedure never assigned @Ritorno; the code then becomes -1.
							NumeroErrore_internal = CType(Cmd.Parameters("@Ritorno").Value, Integer)
						Catch exc As Exception
							NumeroErrore_internal = -1
							StringaErrore_internal = exc.Message
						End Try
						Try
							' Always runs after the @Ritorno read, so the procedure's own text
							' replaces any message set by that catch; a DBNull output cannot be
							' cast to String and falls back to an empty string.
							StringaErrore_internal = CType(Cmd.Parameters("@StringaErrore").Value, String)
						Catch exc As Exception
							StringaErrore_internal = ""
						End Try
						' A positive return code means success, while zero or any negative value
						' is an error. Example: @Ritorno = 1 leaves ErroreFunzione_internal False,
						' while 0 or -1 sets it True.
						If NumeroErrore_internal > 0 Then
							ErroreFunzione_internal = False
						Else
							ErroreFunzione_internal = True
						End If
						' For every code except -1 and -2 the message is rebuilt through
						' StringaDescrizioneErrore35, so the procedure's own @StringaErrore text
						' survives only for those two values. Example: 1 is replaced by the
						' description of code 1; -2 keeps what the procedure wrote.
						If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
							StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
						End If
					End If
				End If
			End If

			' Reached on every path that got past Open, including the not-found and
			' failed-execution branches.
			Conn.Close()
		Else
			' The Open failure surfaces here: callers see ErroreFunzione_internal True, the
			' connection message, and NumeroErrore_internal 0.
			ErroreFunzione_internal = True
		End If

	End Sub

	''' <summary>
	''' Calls the procedure that switches assistance on or off for one organization, with the same
	''' steps, error codes and result fields as the method above.
	''' </summary>
	Friend Sub SPOrganizzazioneAttivaDisattivaAssistenza350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal AttivaDisattivaAssistenza As Boolean)

		Dim Conn As SqlConnection
		Dim Cmd As SqlCommand
		Dim SwErrore As Boolean

		'Ricava il nome reale della stored
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPOrganizzazioneAttivaDisattivaAssistenza).NomeOggetto

		' Same reset as above; only the flag and the code start clean.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		'Apre la connessione al database
		Conn = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		' A failed Open is handled exactly as in the previous method and leaves
		' NumeroErrore_internal at 0.
		Try
			Conn.Open()
		Catch exc As Exception
			SwErrore = True
			StringaErrore_internal = exc.Message
		End Try

		If SwErrore = False Then

			'Test se la procedura richiesta esiste
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal += " where id = object_id(@NomeOggetto)"

			Cmd = New SqlCommand(StringaSQL_internal, Conn)
			' Same existence check under dbo; a procedure missing from this database stops the
			' call before any parameter is bound.
			Cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
			Try
				TabellaSQL_internal = Cmd.ExecuteReader()
			Catch exc As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = exc.Message
			End Try

			If ErroreFunzione_internal = False Then
				With TabellaSQL_internal
					If .HasRows = True Then
						StringaErrore_internal = ""
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
						StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If

					' Closed before the stored procedure command uses this connection, for the
					' single-open-reader reason given above.
					.Close()
				End With
			End If

			If ErroreFunzione_internal = False Then
				'Crea il comando 
				Try
					' The resolved name, not a literal, is what executes, so the schema lookup
					' decides which procedure runs.
					Cmd = New SqlCommand(NomeComando_internal, Conn)
					Cmd.CommandType = CommandType.StoredProcedure
				Catch exc As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = exc.Message
				End Try

				'Valorizza il parametro con il codice dell'organizzazione
				If ErroreFunzione_internal = False Then
					'Valorizza i parametri di input
					'Codice di ritorno
					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = SqlDbType.Int
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					ParametroSQL_internal.Direction = ParameterDirection.Output

					'Stringa errore
					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' Explicit size for the output text, as in the previous method.
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output

					'Testa Se deve solo restituire i diritti di esecuzione o eseguire effettivamente la stored procedure
					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

					'Codice Organizzazione
					NomeParametroSQL_internal = "@SIDOrganizzazione"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

					'AttivaDisattivaAssistenza
					NomeParametroSQL_internal = "@AttivaAssistenza"
					' The VB argument AttivaDisattivaAssistenza is bound under the procedure's
					' name @AttivaAssistenza; renaming either side breaks the by-name binding.
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Cmd.Parameters(NomeParametroSQL_internal).Value = AttivaDisattivaAssistenza

					' Any failure here reports code 1001 with the exception text, whatever the
					' exception was.
					Try
						'Esegue il comando
						Cmd.ExecuteNonQuery()
					Catch exc As Exception
						ErroreFunzione_internal = True
						NumeroErrore_internal = 1001
						StringaErrore_internal = exc.Message
					End Try

					If ErroreFunzione_internal = False Then
						Try
							' A DBNull or non-numeric return becomes -1, and the next read then
							' replaces the message.
							NumeroErrore_internal = CType(Cmd.Parameters("@Ritorno").Value, Integer)
						Catch exc As Exception
							NumeroErrore_internal = -1
							StringaErrore_internal = exc.Message
						End Try
						Try
							StringaErrore_internal = CType(Cmd.Parameters("@StringaErrore").Value, String)
						Catch exc As Exception
							StringaErrore_internal = ""
						End Try
						' Same rule as above: only a positive code clears the error flag.
						If NumeroErrore_internal > 0 Then
							ErroreFunzione_internal = False
						Else
							ErroreFunzione_internal = True
						End If
						' Codes -1 and -2 keep the raw text; any other code is described through
						' StringaDescrizioneErrore35, using this method's resolved procedure name.
						If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
							StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
						End If
					End If
				End If
			End If

			' Closed on every path that opened the connection.
			Conn.Close()
		Else
			' Open failure: the flag is set here, and the message was already stored by the catch.
			ErroreFunzione_internal = True
		End If

	End Sub

	''' <summary>
	''' Calls the procedure that removes the block on one organization; it binds only the common
	''' parameters, so the organization identifier and the rights-test switch make up its whole
	''' input.
	''' </summary>
	Friend Sub SPOrganizzazioneEliminaBlocco350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid)

		Dim Conn As SqlConnection
		Dim Cmd As SqlCommand
		Dim SwErrore As Boolean

		'Ricava il nome reale della stored
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPOrganizzazioneEliminaBlocco).NomeOggetto

		' Flag and code reset as in the other methods.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		'Apre la connessione al database
		Conn = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		' Open failures are reported only through the final Else and the stored message.
		Try
			Conn.Open()
		Catch exc As Exception
			SwErrore = True
			StringaErrore_internal = exc.Message
		End Try

		If SwErrore = False Then

			'Test se la procedura richiesta esiste
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal += " where id = object_id(@NomeOggetto)"

			Cmd = New SqlCommand(StringaSQL_internal, Conn)
			' Existence is checked under dbo with the same bracketed name.
			Cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
			Try
				TabellaSQL_internal = Cmd.ExecuteReader()
			Catch exc As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = exc.Message
			End Try

			If ErroreFunzione_internal = False Then
				With TabellaSQL_internal
					If .HasRows = True Then
						StringaErrore_internal = ""
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
						StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If

					' Closing the reader frees the connection for the stored procedure command.
					.Close()
				End With
			End If

			If ErroreFunzione_internal = False Then
				'Crea il comando 
				Try
					' The command now targets the resolved procedure name as a stored procedure.
					Cmd = New SqlCommand(NomeComando_internal, Conn)
					Cmd.CommandType = CommandType.StoredProcedure
				Catch exc As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = exc.Message
				End Try

				'Valorizza il parametro 
				If ErroreFunzione_internal = False Then
					'Valorizza i parametri di input
					'Codice di ritorno
					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = SqlDbType.Int
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					ParametroSQL_internal.Direction = ParameterDirection.Output

					'Stringa errore
					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output

					'Testa Se deve solo restituire i diritti di esecuzione o eseguire effettivamente la stored procedure
					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					Cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

					'Codice Organizzazione
					NomeParametroSQL_internal = "@SIDOrganizzazione"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' No call-specific input follows; execution comes right after the organization
					' identifier.
					Cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

					Try
						'Esegue il comando
						Cmd.ExecuteNonQuery()
					Catch exc As Exception
						' Code 1001 marks an exception during execution here as well.
						ErroreFunzione_internal = True
						NumeroErrore_internal = 1001
						StringaErrore_internal = exc.Message
					End Try

					If ErroreFunzione_internal = False Then
						Try
							' If the return value cannot be read, the code becomes -1.
							NumeroErrore_internal = CType(Cmd.Parameters("@Ritorno").Value, Integer)
						Catch exc As Exception
							NumeroErrore_internal = -1
							StringaErrore_internal = exc.Message
						End Try
						Try
							StringaErrore_internal = CType(Cmd.Parameters("@StringaErrore").Value, String)
						Catch exc As Exception
							StringaErrore_internal = ""
						End Try
						' Zero or negative return codes leave the error flag set.
						If NumeroErrore_internal > 0 Then
							ErroreFunzione_internal = False
						Else
							ErroreFunzione_internal = True
						End If
						' The procedure's text is kept only for -1 and -2; other codes are mapped
						' to their description.
						If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
							StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
						End If
					End If
				End If
			End If

			' Closed after every step that ran on the open connection.
			Conn.Close()
		Else
			' Open failed, so nothing was executed and the error flag is raised here.
			ErroreFunzione_internal = True
		End If

	End Sub

End Class

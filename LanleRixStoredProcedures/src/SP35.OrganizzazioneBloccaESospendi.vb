' Runs three stored procedures on a SQL Server database. Each procedure is found by an object code
' in the schema table and takes an organisation GUID and an execution-rights flag; two of them
' also take a note text. Every routine follows the same steps: open a connection, confirm through
' sysobjects that the procedure exists under dbo, add the output parameters @Ritorno and
' @StringaErrore and then the inputs, execute, and translate the return code. Nothing is returned
' directly; the result is left in the shared fields ErroreFunzione_internal, NumeroErrore_internal
' and StringaErrore_internal, which each call resets before it starts.
Option Strict On
Option Explicit On
Imports LanleRix.UnicodeHelper

Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices.Marshal

Partial Public Class SP35


	''' <summary>
	''' Calls the procedure registered under SPOrganizzazioneBlocca with the organisation GUID and a
	''' block note. On success ErroreFunzione_internal is False and NumeroErrore_internal holds the
	''' positive code the procedure returned; on any failure ErroreFunzione_internal is True and
	''' StringaErrore_internal holds the reason.
	''' </summary>
	Friend Sub SPOrganizzazioneBlocca350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean _
											, ByVal SIDOrganizzazione As System.Guid, ByVal NoteBloccoAmministrativo As String)
		Dim oConnessione As SqlConnection

		Dim oCommandSQL As SqlCommand


		' The procedure name comes from the schema table, and the same name is used for the
		' existence check and for the call below.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPOrganizzazioneBlocca).NomeOggetto

		' Reset before anything can fail, so results from a previous call never carry into this
		' one.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		oConnessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		Try
			oConnessione.Open()
		Catch Errore As Exception
			StringaErrore_internal = Errore.Message
			' A failed open jumps past the Close at the end, since there is no open connection to
			' close.
			GoTo ErroreConnessioneDatabase
		End Try

		' object_id returns NULL for a name that does not exist, so in that case the query returns
		' no rows; for example a schema name X is checked as [dbo].[X].
		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal += " where id = object_id(@NomeOggettoDB)"
		oCommandSQL = New SqlCommand(StringaSQL_internal, oConnessione)
		' The name is sent as a parameter rather than joined into the SQL text, and the brackets
		' make object_id read it as a quoted identifier in the dbo schema.
		oCommandSQL.Parameters.Add("@NomeOggettoDB", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
		Try
			TabellaSQL_internal = oCommandSQL.ExecuteReader
		Catch Errore As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = Errore.Message
		End Try
		If ErroreFunzione_internal = False Then
			With TabellaSQL_internal
				' Existence is judged only by HasRows. A missing procedure is reported with the
				' resource message marked as not to be translated, and no call is attempted.
				If .HasRows = True Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione ' NON TRADURRE
				End If
				' The reader must be closed before the same connection runs the stored procedure,
				' because SqlClient allows only one open reader per connection unless multiple
				' active result sets are enabled.
				.Close()
			End With
		End If
		If ErroreFunzione_internal = True Then
			GoTo ErroreRoutineDBNonPresente
		End If

		Try
			oCommandSQL = New SqlCommand(NomeComando_internal, oConnessione)
			oCommandSQL.CommandType = CommandType.StoredProcedure
		Catch Errore As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = Errore.Message
		End Try
		If ErroreFunzione_internal = True Then
			GoTo ErroreComandoSQL
		End If

		' The two output parameters carry the procedure's numeric result and its own message back
		' after execution.
		NomeParametroSQL_internal = "@Ritorno"
		TipoParametroSQL_internal = SqlDbType.Int
		ParametroSQL_internal = oCommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
		ParametroSQL_internal.Value = 0
		ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

		NomeParametroSQL_internal = "@StringaErrore"
		TipoParametroSQL_internal = SqlDbType.NVarChar
		ParametroSQL_internal = oCommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
		' An NVarChar output parameter needs an explicit size; this one lets up to 4000 characters
		' of the procedure's message come back.
		ParametroSQL_internal.Size = 4000
		ParametroSQL_internal.Value = ""
		ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

		NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
		TipoParametroSQL_internal = SqlDbType.Bit
		ParametroSQL_internal = oCommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
		oCommandSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

		NomeParametroSQL_internal = "@SIDOrganizzazione"
		TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
		ParametroSQL_internal = oCommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
		oCommandSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

		NomeParametroSQL_internal = "@NoteBloccoAmministrativo"
		TipoParametroSQL_internal = SqlDbType.VarChar
		ParametroSQL_internal = oCommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
		' No size is set, so ADO.NET takes the length from the note text supplied.
		oCommandSQL.Parameters(NomeParametroSQL_internal).Value = NoteBloccoAmministrativo

		Try
			oCommandSQL.ExecuteNonQuery()
		Catch Errore As Exception
			ErroreFunzione_internal = True
			' 1001 marks a failure raised by the client call itself. The jump below skips the
			' return-code mapping, so the exception text stays in StringaErrore_internal.
			NumeroErrore_internal = 1001
			StringaErrore_internal = Errore.Message
		End Try
		If ErroreFunzione_internal = True Then
			GoTo ErroreComandoSQL
		End If

		' If @Ritorno comes back as DBNull or cannot be converted, -1 is used, and that code later
		' keeps the procedure's message instead of a mapped description.
		Try
			NumeroErrore_internal = CInt(oCommandSQL.Parameters("@Ritorno").Value)
		Catch Errore As Exception
			NumeroErrore_internal = -1
			StringaErrore_internal = Errore.Message
		End Try

		' This replaces any conversion message set just above; a DBNull message becomes an empty
		' string.
		Try
			StringaErrore_internal = CStr(oCommandSQL.Parameters("@StringaErrore").Value)
		Catch Errore As Exception
			StringaErrore_internal = ""
		End Try

		' Only a strictly positive return code counts as success. Zero, which is also the value
		' sent in, and any negative code are failures. For example, a return of 1 clears the error
		' flag, while 0 sets it.
		If NumeroErrore_internal > 0 Then
			ErroreFunzione_internal = False
		Else
			ErroreFunzione_internal = True
		End If

		' Every code other than -1 and -2 gets the description built from the procedure name and
		' the code cast to CodiciErrore35, so the text read from @StringaErrore survives only for
		' those two codes. For example, a return of 3 produces the description for code 3 even
		' though the call succeeded.
		If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
			StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
		End If

' Normal completion, a missing procedure and a command failure all share this exit, which closes
' the connection.
ErroreComandoSQL:
ErroreRoutineDBNonPresente:
		oConnessione.Close()
		Exit Sub

' Reached only when Open failed; the message was already stored in the Catch.
ErroreConnessioneDatabase:
		ErroreFunzione_internal = True
	End Sub


	''' <summary>
	''' Follows the same steps as the blocking routine but calls the procedure registered under
	''' SPOrganizzazioneEliminaSospensione. It passes only the rights flag and the organisation
	''' GUID, with no note parameter.
	''' </summary>
	Friend Sub SPOrganizzazioneEliminaSospensione350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean _
											, ByVal SIDOrganizzazione As System.Guid)
		Dim oConnessione As SqlConnection

		Dim oCommandSQL As SqlCommand


		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPOrganizzazioneEliminaSospensione).NomeOggetto

		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		oConnessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		Try
			oConnessione.Open()
		Catch Errore As Exception
			StringaErrore_internal = Errore.Message
			GoTo ErroreConnessioneDatabase
		End Try

		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal += " where id = object_id(@NomeOggettoDB)"
		oCommandSQL = New SqlCommand(StringaSQL_internal, oConnessione)
		oCommandSQL.Parameters.Add("@NomeOggettoDB", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
		Try
			TabellaSQL_internal = oCommandSQL.ExecuteReader
		Catch Errore As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = Errore.Message
		End Try
		If ErroreFunzione_internal = False Then
			With TabellaSQL_internal
				If .HasRows = True Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione ' NON TRADURRE
				End If
				.Close()
			End With
		End If
		If ErroreFunzione_internal = True Then
			GoTo ErroreRoutineDBNonPresente
		End If

		Try
			oCommandSQL = New SqlCommand(NomeComando_internal, oConnessione)
			oCommandSQL.CommandType = CommandType.StoredProcedure
		Catch Errore As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = Errore.Message
		End Try
		If ErroreFunzione_internal = True Then
			GoTo ErroreComandoSQL
		End If

		NomeParametroSQL_internal = "@Ritorno"
		TipoParametroSQL_internal = SqlDbType.Int
		ParametroSQL_internal = oCommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
		ParametroSQL_internal.Value = 0
		ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

		NomeParametroSQL_internal = "@StringaErrore"
		TipoParametroSQL_internal = SqlDbType.NVarChar
		ParametroSQL_internal = oCommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
		ParametroSQL_internal.Size = 4000
		ParametroSQL_internal.Value = ""
		ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

		NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
		TipoParametroSQL_internal = SqlDbType.Bit
		ParametroSQL_internal = oCommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
		oCommandSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

		NomeParametroSQL_internal = "@SIDOrganizzazione"
		TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
		ParametroSQL_internal = oCommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
		oCommandSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione


		' Any exception here, including a parameter list that does not match the procedure's
		' signature, is reported as code 1001 with the exception message.
		Try
			oCommandSQL.ExecuteNonQuery()
		Catch Errore As Exception
			ErroreFunzione_internal = True
			NumeroErrore_internal = 1001
			StringaErrore_internal = Errore.Message
		End Try
		If ErroreFunzione_internal = True Then
			GoTo ErroreComandoSQL
		End If

		Try
			NumeroErrore_internal = CInt(oCommandSQL.Parameters("@Ritorno").Value)
		Catch Errore As Exception
			NumeroErrore_internal = -1
			StringaErrore_internal = Errore.Message
		End Try

		Try
			StringaErrore_internal = CStr(oCommandSQL.Parameters("@StringaErrore").Value)
		Catch Errore As Exception
			StringaErrore_internal = ""
		End Try

		If NumeroErrore_internal > 0 Then
			ErroreFunzione_internal = False
		Else
			ErroreFunzione_internal = True
		End If

		' As in the blocking routine, a positive code still ends with the mapped description
		' rather than the procedure's own message.
		If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
			StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
		End If

ErroreComandoSQL:
ErroreRoutineDBNonPresente:
		oConnessione.Close()
		Exit Sub

ErroreConnessioneDatabase:
		ErroreFunzione_internal = True
	End Sub


	Friend Sub SPOrganizzazioneSospendi350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean _
											, ByVal SIDOrganizzazione As System.Guid, ByVal NoteSospensioneAmministrativa As String)
		Dim oConnessione As SqlConnection

		Dim oCommandSQL As SqlCommand


		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPOrganizzazioneSospendi).NomeOggetto

		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		oConnessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		Try
			oConnessione.Open()
		Catch Errore As Exception
			StringaErrore_internal = Errore.Message
			GoTo ErroreConnessioneDatabase
		End Try

		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal += " where id = object_id(@NomeOggettoDB)"
		oCommandSQL = New SqlCommand(StringaSQL_internal, oConnessione)
		oCommandSQL.Parameters.Add("@NomeOggettoDB", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
		Try
			TabellaSQL_internal = oCommandSQL.ExecuteReader
		Catch Errore As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = Errore.Message
		End Try
		If ErroreFunzione_internal = False Then
			With TabellaSQL_internal
				If .HasRows = True Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione ' NON TRADURRE
				End If
				.Close()
			End With
		End If
		If ErroreFunzione_internal = True Then
			GoTo ErroreRoutineDBNonPresente
		End If

		Try
			oCommandSQL = New SqlCommand(NomeComando_internal, oConnessione)
			oCommandSQL.CommandType = CommandType.StoredProcedure
		Catch Errore As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = Errore.Message
		End Try
		If ErroreFunzione_internal = True Then
			GoTo ErroreComandoSQL
		End If

		NomeParametroSQL_internal = "@Ritorno"
		TipoParametroSQL_internal = SqlDbType.Int
		ParametroSQL_internal = oCommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
		ParametroSQL_internal.Value = 0
		ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

		NomeParametroSQL_internal = "@StringaErrore"
		TipoParametroSQL_internal = SqlDbType.NVarChar
		ParametroSQL_internal = oCommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
		ParametroSQL_internal.Size = 4000
		ParametroSQL_internal.Value = ""
		ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

		NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
		TipoParametroSQL_internal = SqlDbType.Bit
		ParametroSQL_internal = oCommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
		oCommandSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

		NomeParametroSQL_internal = "@SIDOrganizzazione"
		TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
		ParametroSQL_internal = oCommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
		oCommandSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

		NomeParametroSQL_internal = "@NoteSospensioneAmministrativa"
		TipoParametroSQL_internal = SqlDbType.VarChar
		ParametroSQL_internal = oCommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
		oCommandSQL.Parameters(NomeParametroSQL_internal).Value = NoteSospensioneAmministrativa

		Try
			oCommandSQL.ExecuteNonQuery()
		Catch Errore As Exception
			ErroreFunzione_internal = True
			NumeroErrore_internal = 1001
			StringaErrore_internal = Errore.Message
		End Try
		If ErroreFunzione_internal = True Then
			GoTo ErroreComandoSQL
		End If

		Try
			NumeroErrore_internal = CInt(oCommandSQL.Parameters("@Ritorno").Value)
		Catch Errore As Exception
			NumeroErrore_internal = -1
			StringaErrore_internal = Errore.Message
		End Try

		Try
			StringaErrore_internal = CStr(oCommandSQL.Parameters("@StringaErrore").Value)
		Catch Errore As Exception
			StringaErrore_internal = ""
		End Try

		' A zero return leaves ErroreFunzione_internal True even when @StringaErrore is empty. The
		' message shown is then the mapped description for code 0.
		If NumeroErrore_internal > 0 Then
			ErroreFunzione_internal = False
		Else
			ErroreFunzione_internal = True
		End If

		If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
			StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
		End If

ErroreComandoSQL:
ErroreRoutineDBNonPresente:
		oConnessione.Close()
		Exit Sub

' This exit leaves NumeroErrore_internal at 0, so callers see the failure flag with a zero code
' and the connection exception message.
ErroreConnessioneDatabase:
		ErroreFunzione_internal = True
	End Sub


End Class

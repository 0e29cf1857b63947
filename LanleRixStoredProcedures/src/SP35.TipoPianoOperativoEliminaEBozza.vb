' Calls four SQL Server stored procedures, each taking an organization GUID plus two or three
' further GUIDs, and for two of them draft data. Every method runs the same sequence on its own
' SqlConnection. It opens the connection, confirms through Sysobjects that a dbo object named by
' NomeComando_internal exists, then runs that name as a stored procedure with @Ritorno and
' @StringaErrore output parameters plus the method's inputs. Nothing is returned. Outcomes are
' left in the shared class fields ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, which each call overwrites. A caller must therefore set
' NomeComando_internal before calling and read those fields before the next call.
Imports System.Xml.Linq
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class SP35

	''' <summary>
	''' Runs the procedure named by NomeComando_internal with the organization GUID and two GUIDs,
	''' and reports the outcome only through the shared result fields.
	''' </summary>
	Friend Sub SPTipoPianoOperativo2Elimina350(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal TipoPianoOperativo1 As System.Guid, ByVal TipoPianoOperativo2 As System.Guid)

		' Clearing the flag and code keeps values from an earlier call from leaking into this one.
		' StringaErrore_internal is not cleared here, but every path below assigns it.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
		Dim Comando As SqlCommand

		Try
			' On failure only the message is kept, and control jumps to ErroreConnessione past
			' every later step, including Close. NumeroErrore_internal stays 0 in that case.
			Connessione.Open()
		Catch ex As Exception
			StringaErrore_internal = ex.Message
			GoTo ErroreConnessione
		End Try

		' object_id yields NULL for a name that doesn't exist, so this query returns a row only
		' when the object is present in the target database.
		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

		Comando = New SqlCommand(StringaSQL_internal, Connessione)
		' The name is bracketed and sent as a parameter. For example, NomeComando_internal "X"
		' becomes "[dbo].[X]", so only dbo objects are found.
		Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

		Try
			TabellaSQL_internal = Comando.ExecuteReader()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try
		' If ExecuteReader threw, the flag is already True, and each later step is skipped by its
		' own flag check until Close.
		If ErroreFunzione_internal = False Then
			With TabellaSQL_internal
				If .HasRows Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					' A missing procedure sets the flag with a resource message and leaves
					' NumeroErrore_internal at 0.
					StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
				End If
				' The reader has to be closed before the same connection runs the procedure. A
				' SqlConnection allows only one open reader at a time unless multiple active
				' result sets are enabled.
				.Close()
			End With
		End If

		If ErroreFunzione_internal = False Then

			Try
				' The Comando variable is replaced. The existence query command gives way to one
				' that calls the procedure by its bare name.
				Comando = New SqlCommand(NomeComando_internal, Connessione)
				Comando.CommandType = CommandType.StoredProcedure
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try
		End If
		If ErroreFunzione_internal = False Then

			' @Ritorno is added as an Output parameter, not as a ReturnValue. The procedure must
			' therefore declare an OUTPUT parameter with this name, and its final value is the
			' result code read below.
			NomeParametroSQL_internal = "@Ritorno"
			TipoParametroSQL_internal = SqlDbType.Int
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = 0
			ParametroSQL_internal.Direction = ParameterDirection.Output

			NomeParametroSQL_internal = "@StringaErrore"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			' Variable-length output parameters need an explicit Size or SqlClient refuses to
			' execute. 4000 is the largest NVarChar length short of max.
			ParametroSQL_internal.Size = 4000
			ParametroSQL_internal.Value = ""
			ParametroSQL_internal.Direction = ParameterDirection.Output

			NomeParametroSQL_internal = "@SIDOrganizzazione"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			' Add returns the new parameter, and looking it up by name in the collection reaches
			' the same object, so the value lands on the parameter just added.
			Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

			NomeParametroSQL_internal = "@SIDTipoPianoOperativo1"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Value = TipoPianoOperativo1

			NomeParametroSQL_internal = "@SIDTipoPianoOperativo2"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Value = TipoPianoOperativo2

			Try
				' Any execution exception, including an error the procedure raises, records code
				' 1001 and the exception text. The result-reading block is then skipped, so 1001
				' is never passed to StringaDescrizioneErrore35.
				Comando.ExecuteNonQuery()
			Catch ex As Exception
				ErroreFunzione_internal = True
				NumeroErrore_internal = 1001
				StringaErrore_internal = ex.Message
			End Try
		End If
		If ErroreFunzione_internal = False Then

			Try
				' The output value is an Object converted implicitly to Integer. A NULL or
				' non-numeric value throws and yields -1, and the @StringaErrore read just below
				' then replaces the exception message stored here.
				NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
			Catch ex As Exception
				NumeroErrore_internal = -1
				StringaErrore_internal = ex.Message
			End Try

			Try
				' If the output text can't be read or converted, the message falls back to an
				' empty string.
				StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
			Catch ex As Exception
				StringaErrore_internal = ""
			End Try

			' Only a positive code counts as success. For example, @Ritorno 1 leaves
			' ErroreFunzione_internal False, while 0 or -5 set it True.
			If NumeroErrore_internal > 0 Then
				ErroreFunzione_internal = False
			Else
				ErroreFunzione_internal = True
			End If

			' Every code except -1 and -2 has its text replaced by a lookup on procedure name and
			' code, positive success codes included. With @Ritorno -2, the procedure's own
			' @StringaErrore text is kept; with @Ritorno 3, the lookup's text is used.
			If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
				StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
			End If

		End If

		' This is reached after any successful Open, even when the procedure is missing or
		' execution failed, so the connection is always closed on those paths. Exit Sub keeps
		' normal flow out of the label below.
		Connessione.Close()

		Exit Sub

ErroreConnessione:
		' Only the Open failure jumps here, and its message is already stored in
		' StringaErrore_internal.
		ErroreFunzione_internal = True

	End Sub
	Friend Sub SPTipoPianoOperativo3Elimina350(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal TipoPianoOperativo1 As System.Guid, ByVal TipoPianoOperativo2 As System.Guid, ByVal TipoPianoOperativo3 As System.Guid)

		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
		Dim Comando As SqlCommand

		Try
			Connessione.Open()
		Catch ex As Exception
			StringaErrore_internal = ex.Message
			GoTo ErroreConnessione
		End Try

		' Existence check for the dbo procedure named by NomeComando_internal. No row means the
		' resource message is set and the procedure is not called.
		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

		Comando = New SqlCommand(StringaSQL_internal, Connessione)
		Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

		Try
			TabellaSQL_internal = Comando.ExecuteReader()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try
		If ErroreFunzione_internal = False Then
			With TabellaSQL_internal
				If .HasRows Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
				End If
				' The reader is closed before the connection runs the stored procedure below.
				.Close()
			End With
		End If

		If ErroreFunzione_internal = False Then

			Try
				Comando = New SqlCommand(NomeComando_internal, Connessione)
				Comando.CommandType = CommandType.StoredProcedure
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try
		End If
		If ErroreFunzione_internal = False Then

			NomeParametroSQL_internal = "@Ritorno"
			TipoParametroSQL_internal = SqlDbType.Int
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = 0
			ParametroSQL_internal.Direction = ParameterDirection.Output

			NomeParametroSQL_internal = "@StringaErrore"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			' The output text needs an explicit size, as in the other methods.
			ParametroSQL_internal.Size = 4000
			ParametroSQL_internal.Value = ""
			ParametroSQL_internal.Direction = ParameterDirection.Output

			NomeParametroSQL_internal = "@SIDOrganizzazione"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

			NomeParametroSQL_internal = "@SIDTipoPianoOperativo1"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Value = TipoPianoOperativo1

			NomeParametroSQL_internal = "@SIDTipoPianoOperativo2"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Value = TipoPianoOperativo2

			' The third GUID is the only input this method adds beyond
			' SPTipoPianoOperativo2Elimina350.
			NomeParametroSQL_internal = "@SIDTipoPianoOperativo3"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Value = TipoPianoOperativo3

			Try
				' An execution exception sets code 1001 with the exception text, and that code is
				' not translated afterwards.
				Comando.ExecuteNonQuery()
			Catch ex As Exception
				ErroreFunzione_internal = True
				NumeroErrore_internal = 1001
				StringaErrore_internal = ex.Message
			End Try
		End If
		If ErroreFunzione_internal = False Then

			Try
				NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
			Catch ex As Exception
				NumeroErrore_internal = -1
				StringaErrore_internal = ex.Message
			End Try

			Try
				StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
			Catch ex As Exception
				StringaErrore_internal = ""
			End Try

			' A positive @Ritorno is success; zero or negative is failure.
			If NumeroErrore_internal > 0 Then
				ErroreFunzione_internal = False
			Else
				ErroreFunzione_internal = True
			End If

			' Codes -1 and -2 keep the raw text; any other code is described by
			' StringaDescrizioneErrore35.
			If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
				StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
			End If

		End If

		' The connection is closed on every path that got past Open.
		Connessione.Close()

		Exit Sub

ErroreConnessione:
		ErroreFunzione_internal = True

	End Sub
	''' <summary>
	''' Runs the procedure with three GUIDs, a description, a TinyInt value, notes and an XML list.
	''' When the procedure reports failure, it also hands back two row numbers through the ByRef
	''' arguments.
	''' </summary>
	Friend Sub SPTipoPianoOperativoBozzaCreaOModifica350(ByVal Server As String, ByVal DataBase As String, ByRef NumeroRigaErrata As Integer, ByRef NumeroRigaGoToErrata As Integer, ByVal SIDOrganizzazione As System.Guid, ByVal TipoPianoOperativo1 As System.Guid, ByVal TipoPianoOperativo2 As System.Guid, ByVal TipoPianoOperativo3 As System.Guid, ByVal DescrizioneBozzaPianoOperativo As String, ByVal TipoOggettoGruppoOggetti As Byte, ByVal NoteBozzaPianoOperativo As String, ByVal ListaOperazioniXML As XElement)

		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
		Dim Comando As SqlCommand

		Try
			Connessione.Open()
		Catch ex As Exception
			StringaErrore_internal = ex.Message
			GoTo ErroreConnessione
		End Try

		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

		Comando = New SqlCommand(StringaSQL_internal, Connessione)
		Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

		Try
			TabellaSQL_internal = Comando.ExecuteReader()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try
		If ErroreFunzione_internal = False Then
			With TabellaSQL_internal
				If .HasRows Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
				End If
				.Close()
			End With
		End If

		If ErroreFunzione_internal = False Then

			Try
				Comando = New SqlCommand(NomeComando_internal, Connessione)
				Comando.CommandType = CommandType.StoredProcedure
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try
		End If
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

			' These two are output-only parameters with no initial value. They are read back only
			' when @Ritorno is not positive.
			NomeParametroSQL_internal = "@NumeroRigaErrata"
			TipoParametroSQL_internal = SqlDbType.Int
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

			NomeParametroSQL_internal = "@NumeroRigaGoToErrata"
			TipoParametroSQL_internal = SqlDbType.Int
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

			NomeParametroSQL_internal = "@SIDOrganizzazione"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

			NomeParametroSQL_internal = "@SIDTipoPianoOperativo1"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Value = TipoPianoOperativo1

			NomeParametroSQL_internal = "@SIDTipoPianoOperativo2"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Value = TipoPianoOperativo2

			NomeParametroSQL_internal = "@SIDTipoPianoOperativo3"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Value = TipoPianoOperativo3

			NomeParametroSQL_internal = "@DescrizioneBozzaPianoOperativo"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Value = DescrizioneBozzaPianoOperativo

			NomeParametroSQL_internal = "@TipoOggettoGruppoOggetti"
			' Byte maps onto TinyInt, so both sides share the range 0 to 255.
			TipoParametroSQL_internal = SqlDbType.TinyInt
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Value = TipoOggettoGruppoOggetti

			NomeParametroSQL_internal = "@NoteBozzaPianoOperativo"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Value = NoteBozzaPianoOperativo

			NomeParametroSQL_internal = "@ListaOperazioniXML"
			TipoParametroSQL_internal = SqlDbType.Xml
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			' The XElement is serialized to text with ToString for the Xml-typed parameter. SQL
			' Server converts that text to xml when it receives it.
			Comando.Parameters(NomeParametroSQL_internal).Value = ListaOperazioniXML.ToString()

			Try
				' A failure here gives code 1001, and the ByRef row numbers keep the values the
				' caller passed in.
				Comando.ExecuteNonQuery()
			Catch ex As Exception
				ErroreFunzione_internal = True
				NumeroErrore_internal = 1001
				StringaErrore_internal = ex.Message
			End Try
		End If
		If ErroreFunzione_internal = False Then

			Try
				NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
			Catch ex As Exception
				NumeroErrore_internal = -1
				StringaErrore_internal = ex.Message
			End Try

			Try
				StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
			Catch ex As Exception
				StringaErrore_internal = ""
			End Try

			' On success, NumeroRigaErrata and NumeroRigaGoToErrata keep whatever the caller
			' passed. They are also untouched when Open, the existence check or execution fails,
			' since this block is then skipped.
			If NumeroErrore_internal > 0 Then
				ErroreFunzione_internal = False
			Else
				ErroreFunzione_internal = True

				Try
					' For example, @Ritorno -3 with @NumeroRigaErrata 12 sets NumeroRigaErrata to
					' 12. A NULL or unconvertible output gives 0 instead.
					NumeroRigaErrata = Comando.Parameters("@NumeroRigaErrata").Value
				Catch ex As Exception
					NumeroRigaErrata = 0
				End Try

				Try
					' This follows the same rule as the row number above, falling back to 0 when
					' the output can't be converted.
					NumeroRigaGoToErrata = Comando.Parameters("@NumeroRigaGoToErrata").Value
				Catch ex As Exception
					NumeroRigaGoToErrata = 0
				End Try

			End If

			' The row numbers stay as read, and only the message goes through the description
			' lookup for codes other than -1 and -2.
			If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
				StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
			End If

		End If

		' The connection is closed whether the procedure succeeded or reported failure.
		Connessione.Close()

		Exit Sub

ErroreConnessione:
		' Reached only when Open fails, and the ByRef row numbers are left as passed.
		ErroreFunzione_internal = True

	End Sub
	Friend Sub SPTipoPianoOperativoBozzaElimina350(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal TipoPianoOperativo1 As System.Guid, ByVal TipoPianoOperativo2 As System.Guid, ByVal TipoPianoOperativo3 As System.Guid, ByVal DescrizioneBozzaPianoOperativo As String)

		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
		Dim Comando As SqlCommand

		Try
			Connessione.Open()
		Catch ex As Exception
			StringaErrore_internal = ex.Message
			GoTo ErroreConnessione
		End Try

		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

		Comando = New SqlCommand(StringaSQL_internal, Connessione)
		' The procedure's presence is checked by its dbo name before it is called.
		Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

		Try
			TabellaSQL_internal = Comando.ExecuteReader()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try
		If ErroreFunzione_internal = False Then
			With TabellaSQL_internal
				If .HasRows Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
				End If
				' The reader is closed so the connection can run the procedure.
				.Close()
			End With
		End If

		If ErroreFunzione_internal = False Then

			Try
				Comando = New SqlCommand(NomeComando_internal, Connessione)
				Comando.CommandType = CommandType.StoredProcedure
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try
		End If
		If ErroreFunzione_internal = False Then

			NomeParametroSQL_internal = "@Ritorno"
			TipoParametroSQL_internal = SqlDbType.Int
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			ParametroSQL_internal.Value = 0
			ParametroSQL_internal.Direction = ParameterDirection.Output

			NomeParametroSQL_internal = "@StringaErrore"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			' This output parameter's size follows the same rule as in the other methods.
			ParametroSQL_internal.Size = 4000
			ParametroSQL_internal.Value = ""
			ParametroSQL_internal.Direction = ParameterDirection.Output

			NomeParametroSQL_internal = "@SIDOrganizzazione"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

			NomeParametroSQL_internal = "@SIDTipoPianoOperativo1"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Value = TipoPianoOperativo1

			NomeParametroSQL_internal = "@SIDTipoPianoOperativo2"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Value = TipoPianoOperativo2

			NomeParametroSQL_internal = "@SIDTipoPianoOperativo3"
			TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Value = TipoPianoOperativo3

			' The NVarChar input has no explicit Size, so SqlClient takes the length from the
			' value sent.
			NomeParametroSQL_internal = "@DescrizioneBozzaPianoOperativo"
			TipoParametroSQL_internal = SqlDbType.NVarChar
			ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
			Comando.Parameters(NomeParametroSQL_internal).Value = DescrizioneBozzaPianoOperativo

			Try
				' Any exception yields code 1001 with the exception text and skips the result
				' reading below.
				Comando.ExecuteNonQuery()
			Catch ex As Exception
				ErroreFunzione_internal = True
				NumeroErrore_internal = 1001
				StringaErrore_internal = ex.Message
			End Try
		End If
		If ErroreFunzione_internal = False Then

			Try
				' A NULL or non-numeric @Ritorno becomes -1, and its message is then replaced by
				' the @StringaErrore read that follows.
				NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
			Catch ex As Exception
				NumeroErrore_internal = -1
				StringaErrore_internal = ex.Message
			End Try

			Try
				StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
			Catch ex As Exception
				StringaErrore_internal = ""
			End Try

			' Success requires a code above zero.
			If NumeroErrore_internal > 0 Then
				ErroreFunzione_internal = False
			Else
				ErroreFunzione_internal = True
			End If

			' Except for -1 and -2, the message comes from StringaDescrizioneErrore35 keyed by
			' procedure name and code.
			If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
				StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
			End If

		End If

		' The connection is closed on all paths after a successful Open.
		Connessione.Close()

		Exit Sub

ErroreConnessione:
		' Open failed, so the flag is set with the connection message already stored and
		' NumeroErrore_internal at 0.
		ErroreFunzione_internal = True

	End Sub

End Class

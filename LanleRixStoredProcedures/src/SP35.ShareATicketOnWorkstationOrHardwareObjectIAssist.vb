' Each of the three methods runs one ticket-sharing stored procedure on SQL Server and reports the
' outcome only through the class's shared _internal fields, which callers read after the call.
' Every method takes the same path: it looks up the procedure name in Schema_internal by its
' CodiceOggetto35 code, opens a connection, confirms that the name exists in sysobjects, then
' builds a StoredProcedure command with two output parameters and eight inputs and executes it.
' The return code in @Ritorno decides success and is turned into a message by
' FunzioniComuni35.StringaDescrizioneErrore35. Because the result fields belong to the instance,
' each call overwrites what the previous call left there.
#Region "Imports"

Imports System.Data.SqlClient

#End Region

Partial Public Class SP35

#Region "Dichiarazioni"

  'Dichiarazione delle variabili e delle costanti private della classe

#Region "Variabili e costanti"

#End Region

#End Region

	''' <summary>
	''' Shares a ticket through the procedure registered under
	''' SPShareATicketOnAWorkstationIAssist. Success is ErroreFunzione_internal False with
	''' a positive NumeroErrore_internal. Failures before the procedure runs leave
	''' NumeroErrore_internal at 0, and a failed execution sets it to 1001.
	''' </summary>
	Friend Sub SPShareATicketOnAWorkstationIAssist350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SIDPostazione As System.Guid, ByVal TestoWorkInfo As String, ByVal SwPublic As Boolean)

		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand

		' The name comes from the schema map, not a literal, and the same value is used both for
		' the existence check and as the CommandText of the stored-procedure call.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPShareATicketOnAWorkstationIAssist).NomeOggetto

		' Both result fields are reset so that values from an earlier call on this instance do not
		' leak into this one; StringaErrore_internal is left alone here because every path below
		' assigns it.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		Try
			' If the connection cannot be opened, the method returns at once with
			' ErroreFunzione_internal True and the exception text, and there is no open connection
			' to close.
			Connessione.Open()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
			Exit Sub
		End Try

		' object_id returns NULL for an unknown name, so the query then yields no rows and the
		' method stops with the Procedura_non_disponibile_per_questa_versione resource text
		' instead of calling the procedure.
		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal += " where id = object_id(@NomeOggetto)"
		Comando = New SqlCommand(StringaSQL_internal, Connessione)
		' The name is sent as a parameter and wrapped as [dbo].[name], so a registered name X is
		' looked up as "[dbo].[X]", which resolves only in the dbo schema.
		Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

		Try
			' If this query fails, TabellaSQL_internal still holds whatever it held before, so the
			' next block is guarded by the flag and never touches the reader.
			TabellaSQL_internal = Comando.ExecuteReader()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try

		If ErroreFunzione_internal = False Then

			With TabellaSQL_internal

				If .HasRows = True Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
				End If

				' The reader must be closed before the same connection runs the stored procedure,
				' because a connection without multiple active result sets accepts no other
				' command while a reader is open.
				.Close()

			End With

		End If

		If ErroreFunzione_internal = False Then

			Try
				' The existence-check command is replaced by one whose text is only the procedure
				' name, and CommandType.StoredProcedure makes ADO.NET call it by name with the
				' parameters added below.
				Comando = New SqlCommand(NomeComando_internal, Connessione)
				Comando.CommandType = CommandType.StoredProcedure
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try

			If ErroreFunzione_internal = False Then

				' **************   RITORNO E STRINGAERRORE   *************

				NomeParametroSQL_internal = "@Ritorno"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Value = 0
				ParametroSQL_internal.Direction = ParameterDirection.Output

				NomeParametroSQL_internal = "@StringaErrore"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' A variable-length output parameter needs a Size to receive data, so without it
				' ExecuteNonQuery throws; any returned text longer than 4000 characters is cut to
				' that length.
				ParametroSQL_internal.Size = 4000
				ParametroSQL_internal.Value = ""
				ParametroSQL_internal.Direction = ParameterDirection.Output

				'***************  @SwTestaDirittiEsecuzione  ****************
				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' SqlClient binds stored-procedure parameters by name, so the order of these Add
				' calls does not matter, but each name must match the procedure's declaration or
				' execution fails and is reported as 1001.
				Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

				'**************   @SIDOrganizzazione   *****************
				NomeParametroSQL_internal = "@SIDOrganizzazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

				'***************  @SIDTipoChiamata ***************
				NomeParametroSQL_internal = "@SIDTipoChiamata"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

				'***************  @AnnoRiferimento ***************
				NomeParametroSQL_internal = "@AnnoRiferimento"
				TipoParametroSQL_internal = SqlDbType.SmallInt

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

				'***************  @NumeroChiamata ***************
				NomeParametroSQL_internal = "@NumeroChiamata"
				TipoParametroSQL_internal = SqlDbType.Int

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

				'***************  @SIDPostazione ***************
				NomeParametroSQL_internal = "@SIDPostazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

				'***************  @TestoWorkInfo ***************
				NomeParametroSQL_internal = "@TestoWorkInfo"
				' VarChar is non-Unicode, so the text is converted to the server's code page and
				' characters outside it may not arrive unchanged.
				TipoParametroSQL_internal = SqlDbType.VarChar

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo

				'***************  @SwPublic ***************
				NomeParametroSQL_internal = "@SwPublic"
				TipoParametroSQL_internal = SqlDbType.Bit

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

				Try
					' Any SQL error raised during execution ends here with code 1001 and the
					' exception text, and neither output parameter is read.
					Comando.ExecuteNonQuery()
				Catch ex As Exception
					ErroreFunzione_internal = True
					NumeroErrore_internal = 1001
					StringaErrore_internal = ex.Message
				End Try ' Try/Catch ExecuteNonQuery

				If ErroreFunzione_internal = False Then

					Try
						' CInt throws on DBNull, which is what comes back if the procedure leaves
						' @Ritorno unassigned; that case becomes -1 and counts as a failure.
						NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
					Catch ex As Exception
						NumeroErrore_internal = -1
						StringaErrore_internal = ex.Message
					End Try ' Try/Catch Ritorno

					Try
						' CStr also throws on DBNull, and that falls back to an empty string. This
						' assignment runs even after the -1 case above, so the exception text
						' stored there is replaced.
						StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
					Catch ex As Exception
						StringaErrore_internal = ""
					End Try ' Try/Catch StringaErrore

					' Only a positive code means success: @Ritorno 3 gives ErroreFunzione_internal
					' False, while 0, -1 or -2 give True.
					If NumeroErrore_internal > 0 Then
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
					End If 'Controllo del risultato

					' For -1 and -2, the text read from @StringaErrore (or the empty fallback) is
					' kept. Every other code, including success, replaces it with the description
					' looked up by procedure name and code; for example, return 3 shows the text
					' for code 3, not the procedure's own message.
					If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
						StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
					End If

				End If ' Chiamata alla stored per ottenere il risultato

			End If ' Preparazione della stored procedure

		End If ' Controllo esistenza della procedura

		' Every handled outcome after a successful Open ends here, so the connection is closed
		' whether the procedure ran, failed or was not found.
		Connessione.Close()

	End Sub

	''' <summary>
	''' Same flow and result rules as the assist variant above, calling the procedure registered
	''' under SPShareATicketOnAWorkstationIOwn.
	''' </summary>
	Friend Sub SPShareATicketOnAWorkstationIOwn350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SIDPostazione As System.Guid, ByVal TestoWorkInfo As String, ByVal SwPublic As Boolean)

		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand

		' This CodiceOggetto35 value is the only difference from
		' SPShareATicketOnAWorkstationIAssist350; the name it yields drives both the sysobjects
		' check and the call.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPShareATicketOnAWorkstationIOwn).NomeOggetto

		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		Try
			Connessione.Open()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
			Exit Sub
		End Try

		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal += " where id = object_id(@NomeOggetto)"
		Comando = New SqlCommand(StringaSQL_internal, Connessione)
		' The check does not filter by object type, so any dbo object with this name passes it,
		' not only a procedure.
		Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

		Try
			TabellaSQL_internal = Comando.ExecuteReader()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try

		If ErroreFunzione_internal = False Then

			With TabellaSQL_internal

				' HasRows only tells whether at least one row exists, without fetching it, and a
				' match on an object id gives at most one row.
				If .HasRows = True Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
				End If

				' Closing here frees the connection for the stored-procedure command built next.
				.Close()

			End With

		End If

		If ErroreFunzione_internal = False Then

			Try
				Comando = New SqlCommand(NomeComando_internal, Connessione)
				' Setting CommandType on a freshly built command does not normally throw, but a
				' failure here is caught and skips the whole parameter block through the flag.
				Comando.CommandType = CommandType.StoredProcedure
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try

			If ErroreFunzione_internal = False Then

				' **************   RITORNO E STRINGAERRORE   *************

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
				' The empty starting value is overwritten by whatever the procedure returns,
				' including DBNull, which the CStr fallback below turns into "".
				ParametroSQL_internal.Direction = ParameterDirection.Output

				'***************  @SwTestaDirittiEsecuzione  ****************
				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' A Bit parameter takes the Boolean directly, so True is sent as 1 and False as 0.
				Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

				'**************   @SIDOrganizzazione   *****************
				NomeParametroSQL_internal = "@SIDOrganizzazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

				'***************  @SIDTipoChiamata ***************
				NomeParametroSQL_internal = "@SIDTipoChiamata"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

				'***************  @AnnoRiferimento ***************
				NomeParametroSQL_internal = "@AnnoRiferimento"
				TipoParametroSQL_internal = SqlDbType.SmallInt

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' AnnoRiferimento is already Int16, matching SmallInt, so no narrowing happens
				' here.
				Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

				'***************  @NumeroChiamata ***************
				NomeParametroSQL_internal = "@NumeroChiamata"
				TipoParametroSQL_internal = SqlDbType.Int

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

				'***************  @SIDPostazione ***************
				NomeParametroSQL_internal = "@SIDPostazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

				'***************  @TestoWorkInfo ***************
				NomeParametroSQL_internal = "@TestoWorkInfo"
				TipoParametroSQL_internal = SqlDbType.VarChar

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo

				'***************  @SwPublic ***************
				NomeParametroSQL_internal = "@SwPublic"
				TipoParametroSQL_internal = SqlDbType.Bit

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

				Try
					' From here on, the result handling is identical to the assist variant, so any
					' change to the code mapping must be made in all three methods to keep them
					' consistent.
					Comando.ExecuteNonQuery()
				Catch ex As Exception
					ErroreFunzione_internal = True
					NumeroErrore_internal = 1001
					StringaErrore_internal = ex.Message
				End Try ' Try/Catch ExecuteNonQuery

				If ErroreFunzione_internal = False Then

					Try
						' A failure to read @Ritorno yields -1, the same value the procedure
						' itself could return, and the two cases cannot be told apart afterwards.
						NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
					Catch ex As Exception
						NumeroErrore_internal = -1
						StringaErrore_internal = ex.Message
					End Try ' Try/Catch Ritorno

					Try
						StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
					Catch ex As Exception
						StringaErrore_internal = ""
					End Try ' Try/Catch StringaErrore

					' Zero counts as failure, so a procedure that returns 0 is reported as an
					' error, with the description for code 0.
					If NumeroErrore_internal > 0 Then
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
					End If 'Controllo del risultato

					If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
						' CType to CodiciErrore35 does not check that the number is a defined
						' member, so any integer the procedure returns reaches
						' StringaDescrizioneErrore35 unchanged.
						StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
					End If

				End If ' Chiamata alla stored per ottenere il risultato

			End If ' Preparazione della stored procedure

		End If ' Controllo esistenza della procedura

		' The connection is closed here and not in a Finally block, so only the handled paths
		' above reach this line.
		Connessione.Close()

	End Sub

	Friend Sub SPShareATicketOnAnHardwareObjectIAssist350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SIDPostazione As System.Guid, ByVal TestoWorkInfo As String, ByVal SwPublic As Boolean)

		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand

		' The object code chosen here is the only difference from the other two methods, and it
		' selects both the name that is checked and the procedure that is called.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPShareATicketOnAnHardwareObjectIAssist).NomeOggetto

		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		Try
			Connessione.Open()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
			Exit Sub
		End Try

		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal += " where id = object_id(@NomeOggetto)"
		Comando = New SqlCommand(StringaSQL_internal, Connessione)
		' The same [dbo] wrapping applies here, so a procedure registered outside dbo fails the
		' check even if it exists.
		Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

		Try
			TabellaSQL_internal = Comando.ExecuteReader()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try

		If ErroreFunzione_internal = False Then

			With TabellaSQL_internal

				If .HasRows = True Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
				End If

				' The reader is closed whether or not a row was found, so the connection is free
				' on both branches.
				.Close()

			End With

		End If

		If ErroreFunzione_internal = False Then

			Try
				Comando = New SqlCommand(NomeComando_internal, Connessione)
				' Reaching this point means the object exists; the flag still guards against a
				' failure while the command is created.
				Comando.CommandType = CommandType.StoredProcedure
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try

			If ErroreFunzione_internal = False Then

				' **************   RITORNO E STRINGAERRORE   *************

				NomeParametroSQL_internal = "@Ritorno"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Value = 0
				ParametroSQL_internal.Direction = ParameterDirection.Output

				NomeParametroSQL_internal = "@StringaErrore"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' The 4000-character limit bounds the message text the procedure can return
				' through @StringaErrore.
				ParametroSQL_internal.Size = 4000
				ParametroSQL_internal.Value = ""
				ParametroSQL_internal.Direction = ParameterDirection.Output

				'***************  @SwTestaDirittiEsecuzione  ****************
				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

				'**************   @SIDOrganizzazione   *****************
				NomeParametroSQL_internal = "@SIDOrganizzazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

				'***************  @SIDTipoChiamata ***************
				NomeParametroSQL_internal = "@SIDTipoChiamata"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

				'***************  @AnnoRiferimento ***************
				NomeParametroSQL_internal = "@AnnoRiferimento"
				TipoParametroSQL_internal = SqlDbType.SmallInt

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

				'***************  @NumeroChiamata ***************
				NomeParametroSQL_internal = "@NumeroChiamata"
				TipoParametroSQL_internal = SqlDbType.Int

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

				'***************  @SIDPostazione ***************
				NomeParametroSQL_internal = "@SIDPostazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' The Guid is sent as UniqueIdentifier; Guid.Empty is sent as an ordinary value,
				' not as NULL.
				Comando.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

				'***************  @TestoWorkInfo ***************
				NomeParametroSQL_internal = "@TestoWorkInfo"
				TipoParametroSQL_internal = SqlDbType.VarChar

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo

				'***************  @SwPublic ***************
				NomeParametroSQL_internal = "@SwPublic"
				TipoParametroSQL_internal = SqlDbType.Bit

				ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

				Try
					' A failure here sets 1001 and skips reading both output parameters.
					Comando.ExecuteNonQuery()
				Catch ex As Exception
					ErroreFunzione_internal = True
					NumeroErrore_internal = 1001
					StringaErrore_internal = ex.Message
				End Try ' Try/Catch ExecuteNonQuery

				If ErroreFunzione_internal = False Then

					Try
						' After a successful execution, NumeroErrore_internal ends up holding
						' either the procedure's code or -1, and it is never left at 0 unless the
						' procedure itself returned 0.
						NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
					Catch ex As Exception
						NumeroErrore_internal = -1
						StringaErrore_internal = ex.Message
					End Try ' Try/Catch Ritorno

					Try
						StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
					Catch ex As Exception
						StringaErrore_internal = ""
					End Try ' Try/Catch StringaErrore

					' The success test looks only at the sign of the code, never at the text, so a
					' positive code with a non-empty @StringaErrore still counts as success.
					If NumeroErrore_internal > 0 Then
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
					End If 'Controllo del risultato

					If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
						' The looked-up description replaces the procedure's @StringaErrore for
						' every code except -1 and -2.
						StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
					End If

				End If ' Chiamata alla stored per ottenere il risultato

			End If ' Preparazione della stored procedure

		End If ' Controllo esistenza della procedura

		' Closing here ends the connection opened at the start; the result fields remain as the
		' only output of the call.
		Connessione.Close()

	End Sub

End Class

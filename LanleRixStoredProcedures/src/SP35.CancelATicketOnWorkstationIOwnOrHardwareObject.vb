' Three Friend subs that run three SQL Server stored procedures with the same signature, differing
' only in which CodiceOggetto35 code picks the procedure name from Schema_internal. Each call
' follows one fixed path: open a connection, check in sysobjects that the procedure exists in the
' dbo schema, build two output and seven input parameters, execute, then turn the output values
' into results. None of the subs returns a value; outcomes go into the shared fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal. Each call overwrites
' these fields, so a caller must read them before making the next call on the same instance.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.FunzioniComuni35
Partial Public Class SP35

#Region "Dichiarazioni"

	'Parametri per la gestione della chiamata alle stored procedures.

#End Region

#Region "SPCancelATicketOnAWorkstationIOwn350"

	''' <summary>
	''' Runs the procedure registered under CodiceOggetto35.SPCancelATicketOnAWorkstationIOwn. It
	''' passes the ticket key (SIDTipoChiamata, AnnoRiferimento, NumeroChiamata), SIDOrganizzazione,
	''' the rights-check flag, TestoWorkinfo and SwPublic, and reports the outcome only through the
	''' _internal fields.
	''' </summary>
	Friend Sub SPCancelATicketOnAWorkstationIOwn350(ByVal NomeServer As String,
										ByVal NomeDataBase As String,
										ByVal SwTestaDirittiEsecuzione As Boolean,
										ByVal SIDOrganizzazione As Guid,
										ByVal SIDTipoChiamata As Guid,
										ByVal AnnoRiferimento As Short,
										ByVal NumeroChiamata As Integer,
										ByVal TestoWorkinfo As String,
										ByVal SwPublic As Boolean)

		' Verifico la connessione verso SQL Server
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCancelATicketOnAWorkstationIOwn).NomeOggetto
		' Clears the error flag and code first so a failure left by an earlier call is not
		' reported again; StringaErrore_internal is set later on every path that returns a result.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		' The connection string comes from the server and database names passed in, so each call
		' opens its own connection and does not reuse one held by the class.
		Dim ConnectionSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Try
			ConnectionSQL.Open()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
			' Leaves with ErroreFunzione_internal True and NumeroErrore_internal still 0, which
			' tells a connection failure apart from the 1001 execution failure further down; the
			' connection never opened, so nothing needs closing.
			Exit Sub
		End Try

		'Verifico la presenza della stored procedure
		StringaSQL_internal = "Select * from Sysobjects"
		' The name goes in as a parameter and is bracketed by QUOTENAME inside SQL, so it is never
		' concatenated into the query text; object_id returns NULL for an unknown name, which
		' gives an empty result.
		StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"
		Dim CommandSQL As New SqlCommand(StringaSQL_internal, ConnectionSQL)
		' A Nothing procedure name is sent as an empty string, so it finds no object and ends on
		' the not-available message instead of failing on a null parameter.
		CommandSQL.Parameters.AddWithValue("@NomeComando", If(NomeComando_internal, String.Empty))
		Try
			' The reader goes into a shared field and has to be closed before this connection can
			' run the stored procedure, because SqlClient allows only one open reader per
			' connection unless multiple active result sets are enabled.
			TabellaSQL_internal = CommandSQL.ExecuteReader
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try
		If Not ErroreFunzione_internal Then
			With TabellaSQL_internal
				' A row means the procedure exists in this database; no row sets the resource
				' message for a procedure unavailable in this version, and execution is skipped.
				If .HasRows Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
				End If
				' Closing here, before the procedure command is built, frees the connection for
				' the ExecuteNonQuery below.
				.Close()
			End With
		End If

		If Not ErroreFunzione_internal Then
			Try
				' CommandSQL is replaced by a command whose text is the bare procedure name;
				' CommandType.StoredProcedure makes SqlClient bind the parameters below by name,
				' so their order here does not matter.
				CommandSQL = New SqlCommand(NomeComando_internal, ConnectionSQL)
				CommandSQL.CommandType = CommandType.StoredProcedure
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try

			If Not ErroreFunzione_internal Then

				'Imposto i parametri della stored procedure.
				NomeParametroSQL_internal = "@Ritorno"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Value = 0
				ParametroSQL_internal.Direction = ParameterDirection.Output

				NomeParametroSQL_internal = "@StringaErrore"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' SqlClient rejects a variable-length output parameter with no size, so 4000 both
				' allows execution and caps the returned message at 4000 characters.
				ParametroSQL_internal.Size = 4000
				ParametroSQL_internal.Value = ""
				ParametroSQL_internal.Direction = ParameterDirection.Output

				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' Each input value is set through the collection indexer by name, which points to
				' the same SqlParameter just stored in ParametroSQL_internal.
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

				NomeParametroSQL_internal = "@SIDOrganizzazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

				NomeParametroSQL_internal = "@SIDTipoChiamata"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

				NomeParametroSQL_internal = "@AnnoRiferimento"
				TipoParametroSQL_internal = SqlDbType.SmallInt
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

				NomeParametroSQL_internal = "@NumeroChiamata"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

				NomeParametroSQL_internal = "@TestoWorkinfo"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

				NomeParametroSQL_internal = "@SwPublic"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

				Try
					' Execution errors, such as a SQL error raised inside the procedure or a
					' timeout, land in the Catch and skip reading the outputs.
					CommandSQL.ExecuteNonQuery()
				Catch ex As Exception
					ErroreFunzione_internal = True
					' 1001 marks a failed execution and is the only code this sub sets itself
					' apart from -1; the exception text is kept as the message.
					NumeroErrore_internal = 1001
					StringaErrore_internal = ex.Message
				End Try

				If Not ErroreFunzione_internal Then
					Try
						' CInt throws on a DBNull output, for example when the procedure never
						' assigns @Ritorno; the code then becomes -1.
						NumeroErrore_internal = CInt(CommandSQL.Parameters("@Ritorno").Value)
					Catch ex As Exception
						NumeroErrore_internal = -1
						StringaErrore_internal = ex.Message
					End Try

					Try
						' This replaces any conversion message from the step above with the
						' procedure's own text, or with an empty string when @StringaErrore is
						' DBNull.
						StringaErrore_internal = CStr(CommandSQL.Parameters("@StringaErrore").Value)
					Catch ex As Exception
						StringaErrore_internal = ""
					End Try

					' Only a positive return code counts as success. Example: @Ritorno = 3 gives
					' ErroreFunzione_internal False, while 0 or -5 gives True.
					If NumeroErrore_internal > 0 Then
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
					End If
					' The codes -1 and -2 keep the text read from @StringaErrore; every other
					' code, success codes included, gets its text from StringaDescrizioneErrore35,
					' looked up by procedure name and the code cast to CodiciErrore35. Example:
					' @Ritorno = 3 yields the description for code 3 and discards the procedure's
					' text.
					If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
						StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
					End If
				End If
			End If
		End If

		' Chiudo la connessione
		ConnectionSQL.Close()

	End Sub

#End Region

#Region "SPCancelATicketOnAnHardwareObjectIAssist350"

	''' <summary>
	''' Same flow and parameters as the workstation sub, but the procedure name comes from
	''' CodiceOggetto35.SPCancelATicketOnAnHardwareObjectIAssist.
	''' </summary>
	Friend Sub SPCancelATicketOnAnHardwareObjectIAssist350(ByVal NomeServer As String,
										ByVal NomeDataBase As String,
										ByVal SwTestaDirittiEsecuzione As Boolean,
										ByVal SIDOrganizzazione As Guid,
										ByVal SIDTipoChiamata As Guid,
										ByVal AnnoRiferimento As Short,
										ByVal NumeroChiamata As Integer,
										ByVal TestoWorkinfo As String,
										ByVal SwPublic As Boolean)

		' Verifico la connessione verso SQL Server
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCancelATicketOnAnHardwareObjectIAssist).NomeOggetto
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		Dim ConnectionSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Try
			ConnectionSQL.Open()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
			' A failed open leaves NumeroErrore_internal at 0 with ErroreFunzione_internal True,
			' as in the other two subs.
			Exit Sub
		End Try

		'Verifico la presenza della stored procedure
		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"
		Dim CommandSQL As New SqlCommand(StringaSQL_internal, ConnectionSQL)
		CommandSQL.Parameters.AddWithValue("@NomeComando", If(NomeComando_internal, String.Empty))
		Try
			' If the existence query throws, the error path below skips the HasRows check, and the
			' message set here stays as the result.
			TabellaSQL_internal = CommandSQL.ExecuteReader
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try
		If Not ErroreFunzione_internal Then
			With TabellaSQL_internal
				If .HasRows Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					' A missing procedure sets the resource message, and the whole execution block
					' is skipped.
					StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
				End If
				.Close()
			End With
		End If

		If Not ErroreFunzione_internal Then
			Try
				CommandSQL = New SqlCommand(NomeComando_internal, ConnectionSQL)
				CommandSQL.CommandType = CommandType.StoredProcedure
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try

			If Not ErroreFunzione_internal Then

				'Imposto i parametri della stored procedure.
				NomeParametroSQL_internal = "@Ritorno"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Value = 0
				' Output direction means the initial 0 is not sent to the server; the procedure's
				' return code overwrites it after execution.
				ParametroSQL_internal.Direction = ParameterDirection.Output

				NomeParametroSQL_internal = "@StringaErrore"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Size = 4000
				ParametroSQL_internal.Value = ""
				ParametroSQL_internal.Direction = ParameterDirection.Output

				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

				NomeParametroSQL_internal = "@SIDOrganizzazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

				NomeParametroSQL_internal = "@SIDTipoChiamata"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

				NomeParametroSQL_internal = "@AnnoRiferimento"
				TipoParametroSQL_internal = SqlDbType.SmallInt
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

				NomeParametroSQL_internal = "@NumeroChiamata"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

				NomeParametroSQL_internal = "@TestoWorkinfo"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

				NomeParametroSQL_internal = "@SwPublic"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

				Try
					CommandSQL.ExecuteNonQuery()
				Catch ex As Exception
					ErroreFunzione_internal = True
					' 1001 separates an execution failure from a connection or existence failure,
					' both of which leave the code at 0.
					NumeroErrore_internal = 1001
					StringaErrore_internal = ex.Message
				End Try

				If Not ErroreFunzione_internal Then
					Try
						NumeroErrore_internal = CInt(CommandSQL.Parameters("@Ritorno").Value)
					Catch ex As Exception
						NumeroErrore_internal = -1
						StringaErrore_internal = ex.Message
					End Try

					Try
						StringaErrore_internal = CStr(CommandSQL.Parameters("@StringaErrore").Value)
					Catch ex As Exception
						StringaErrore_internal = ""
					End Try

					' Zero and negative codes count as failures, including -1 from a failed
					' conversion of @Ritorno.
					If NumeroErrore_internal > 0 Then
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
					End If
					' Outside -1 and -2, the message always comes from StringaDescrizioneErrore35,
					' so callers never see this procedure's own @StringaErrore text for those
					' codes.
					If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
						StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
					End If
				End If
			End If
		End If

		' Chiudo la connessione
		ConnectionSQL.Close()

	End Sub

#End Region

#Region "SPCancelATicketOnAnHardwareObjectIOwn350"

	''' <summary>
	''' Same flow and parameters as the other two subs, but the procedure name comes from
	''' CodiceOggetto35.SPCancelATicketOnAnHardwareObjectIOwn.
	''' </summary>
	Friend Sub SPCancelATicketOnAnHardwareObjectIOwn350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

		' Verifico la connessione verso SQL Server
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCancelATicketOnAnHardwareObjectIOwn).NomeOggetto
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		Dim ConnectionSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Try
			ConnectionSQL.Open()
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
			' Leaving here skips the existence check and execution; the open failed, so there is
			' no connection to close.
			Exit Sub
		End Try

		'Verifico la presenza della stored procedure
		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"
		Dim CommandSQL As New SqlCommand(StringaSQL_internal, ConnectionSQL)
		CommandSQL.Parameters.AddWithValue("@NomeComando", If(NomeComando_internal, String.Empty))
		Try
			TabellaSQL_internal = CommandSQL.ExecuteReader
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try
		If Not ErroreFunzione_internal Then
			With TabellaSQL_internal
				If .HasRows Then
					StringaErrore_internal = ""
					ErroreFunzione_internal = False
				Else
					ErroreFunzione_internal = True
					StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
				End If
				' The reader is closed whether or not the procedure was found, so the connection
				' is free again either way.
				.Close()
			End With
		End If

		If Not ErroreFunzione_internal Then
			Try
				CommandSQL = New SqlCommand(NomeComando_internal, ConnectionSQL)
				CommandSQL.CommandType = CommandType.StoredProcedure
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try

			If Not ErroreFunzione_internal Then

				'Imposto i parametri della stored procedure.
				NomeParametroSQL_internal = "@Ritorno"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Value = 0
				ParametroSQL_internal.Direction = ParameterDirection.Output

				NomeParametroSQL_internal = "@StringaErrore"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Size = 4000
				ParametroSQL_internal.Value = ""
				ParametroSQL_internal.Direction = ParameterDirection.Output

				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

				NomeParametroSQL_internal = "@SIDOrganizzazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

				NomeParametroSQL_internal = "@SIDTipoChiamata"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

				NomeParametroSQL_internal = "@AnnoRiferimento"
				TipoParametroSQL_internal = SqlDbType.SmallInt
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

				NomeParametroSQL_internal = "@NumeroChiamata"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

				NomeParametroSQL_internal = "@TestoWorkinfo"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

				NomeParametroSQL_internal = "@SwPublic"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = CommandSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				CommandSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

				Try
					CommandSQL.ExecuteNonQuery()
				Catch ex As Exception
					ErroreFunzione_internal = True
					' After this, the output parameters are not read, so the 1001 code and the
					' exception message are the final result.
					NumeroErrore_internal = 1001
					StringaErrore_internal = ex.Message
				End Try

				If Not ErroreFunzione_internal Then
					Try
						NumeroErrore_internal = CInt(CommandSQL.Parameters("@Ritorno").Value)
					Catch ex As Exception
						NumeroErrore_internal = -1
						StringaErrore_internal = ex.Message
					End Try

					Try
						StringaErrore_internal = CStr(CommandSQL.Parameters("@StringaErrore").Value)
					Catch ex As Exception
						StringaErrore_internal = ""
					End Try

					' A positive code such as 1 clears the error flag; 0 or any negative value
					' sets it.
					If NumeroErrore_internal > 0 Then
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
					End If
					If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
						' The text looked up here replaces whatever @StringaErrore returned, for
						' successful and failing codes alike, except -1 and -2.
						StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
					End If
				End If
			End If
		End If

		' Chiudo la connessione
		ConnectionSQL.Close()

	End Sub

#End Region

End Class

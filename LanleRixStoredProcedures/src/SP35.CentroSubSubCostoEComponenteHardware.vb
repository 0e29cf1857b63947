' Runs four stored procedures through the same sequence: create-or-modify and delete for a sub-sub
' cost center, and delete and manual addition for a hardware component. Each method resolves the
' procedure name from Schema_internal and opens its own connection from StringaConnessione. It
' then checks in Sysobjects that the procedure exists under dbo, binds two output parameters and
' its inputs, executes, and turns the returned code into an outcome. Nothing is returned: the
' outcome is left in the shared fields ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, with NomeComando_internal naming the procedure, so a caller must read
' them before the next call overwrites them.
Imports System.Data.SqlClient

Partial Public Class SP35

	Friend Sub SPCentroSubSubCostoCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDCentroCosto As Guid, ByVal SIDCentroSubCosto As Guid, ByVal SIDCentroSubSubCosto As Guid, ByVal DescrizioneCentroSubSubCosto As String, ByVal SwDisabled As Boolean)
		' The resolved name is used three times: in the existence query, as the stored procedure
		' command text, and as the key for the error description at the end.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCentroSubSubCostoCreaOModifica).NomeOggetto
		' Resetting the shared outcome fields first keeps values left by an earlier call from
		' leaking into this one.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0
		Dim CnSYRINEXDataBaseTemp As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Dim CmdSYRINEXDataBaseTemp As SqlCommand
		' This local flag records only a failed Open; the shared ErroreFunzione_internal is set
		' from it in the final Else branch.
		Dim ErroreFunzione As Boolean
		Try
			CnSYRINEXDataBaseTemp.Open()
		Catch ex As Exception
			ErroreFunzione = True
			StringaErrore_internal = ex.Message
		End Try
		If Not ErroreFunzione Then
			' object_id yields NULL when dbo holds no object with this name, so the query returns
			' no rows and the call ends with the resource message instead of failing at execution
			' time.
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
			CmdSYRINEXDataBaseTemp = New SqlCommand(StringaSQL_internal, CnSYRINEXDataBaseTemp)
			Try
				TabellaSQL_internal = CmdSYRINEXDataBaseTemp.ExecuteReader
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
					' The reader is closed before the procedure runs on the same connection,
					' because an open reader blocks further commands on a connection without
					' multiple active result sets.
					.Close()
				End With
			End If
			If Not ErroreFunzione_internal Then
				Try
					' Reuses the command variable and the already open connection, now with the
					' procedure name as the command text.
					CmdSYRINEXDataBaseTemp = New SqlCommand(NomeComando_internal, CnSYRINEXDataBaseTemp)
					CmdSYRINEXDataBaseTemp.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = ex.Message
				End Try
				If Not ErroreFunzione_internal Then
					' @Ritorno starts at 0 as an output, so a procedure that never sets it ends
					' the call as an error under the positive-code rule below.
					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = SqlDbType.Int
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					ParametroSQL_internal.Direction = ParameterDirection.Output
					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' An output NVarChar parameter needs an explicit Size; 4000 is the largest
					' non-max NVarChar length.
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output
					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' Each input is added and then set through the collection by name, which
					' reaches the same parameter object that Add just returned.
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
					NomeParametroSQL_internal = "@SIDOrganizzazione"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
					NomeParametroSQL_internal = "@SIDCentroCosto"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = SIDCentroCosto
					NomeParametroSQL_internal = "@SIDCentroSubCosto"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = SIDCentroSubCosto
					NomeParametroSQL_internal = "@SIDCentroSubSubCosto"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = SIDCentroSubSubCosto
					NomeParametroSQL_internal = "@DescrizioneCentroSubSubCosto"
					' No Size is set, so for this input ADO.NET takes the length from the value at
					' execution time.
					TipoParametroSQL_internal = SqlDbType.VarChar
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = DescrizioneCentroSubSubCosto
					NomeParametroSQL_internal = "@SwDisabled"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = SwDisabled
					Try
						' A failure here, including an error raised inside the procedure, sets
						' code 1001 and keeps the raw exception text; that path skips the output
						' reading and the description lookup below.
						CmdSYRINEXDataBaseTemp.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione_internal = True
						NumeroErrore_internal = 1001
						StringaErrore_internal = ex.Message
					End Try
					If Not ErroreFunzione_internal Then
						Try
							' If @Ritorno cannot be converted to Integer, for instance when it
							' comes back as DBNull, the code becomes -1 and the exception text is
							' held only until the next step.
							NumeroErrore_internal = CType(CmdSYRINEXDataBaseTemp.Parameters("@Ritorno").Value, Integer)
						Catch ex As Exception
							NumeroErrore_internal = -1
							StringaErrore_internal = ex.Message
						End Try
						Try
							' This read replaces any text set by the step above; if the value
							' cannot be converted to String, the message becomes empty.
							StringaErrore_internal = CType(CmdSYRINEXDataBaseTemp.Parameters("@StringaErrore").Value, String)
						Catch ex As Exception
							StringaErrore_internal = ""
						End Try
						' Only a positive code counts as success: 1 gives success, while 0, -1 or
						' -5 each give an error.
						If NumeroErrore_internal > 0 Then
							ErroreFunzione_internal = False
						Else
							ErroreFunzione_internal = True
						End If
						' Codes -1 and -2 keep the text read from @StringaErrore. Every other
						' code, success codes included, gets the description that FunzioniComuni35
						' builds for this procedure and code. For example, @Ritorno = 3 leaves
						' ErroreFunzione_internal False and StringaErrore_internal set to the
						' description for code 3.
						If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
							StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
						End If
					End If
				End If
			End If
			' Reached after the later steps either succeed or fail through one of the handled
			' paths, so the open connection is released here.
			CnSYRINEXDataBaseTemp.Close()
		Else
			' Open failed: its message is already in StringaErrore_internal, and
			' NumeroErrore_internal stays 0.
			ErroreFunzione_internal = True
		End If
	End Sub

	''' <summary>
	''' Deletes a sub-sub cost center with the same steps as SPCentroSubSubCostoCreaOModifica350,
	''' identified by the same four identifiers but without a description or flag.
	''' </summary>
	Friend Sub SPCentroSubSubCostoElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDCentroCosto As Guid, ByVal SIDCentroSubCosto As Guid, ByVal SIDCentroSubSubCosto As Guid)
		' A different CodiceOggetto35 code selects the delete procedure; when the database lacks
		' it, the existence check below reports the resource message.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCentroSubSubCostoElimina).NomeOggetto
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0
		Dim CnSYRINEXDataBaseTemp As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Dim CmdSYRINEXDataBaseTemp As SqlCommand
		' As in the other methods, this flag covers only Open; later failures go to the shared
		' field.
		Dim ErroreFunzione As Boolean
		Try
			CnSYRINEXDataBaseTemp.Open()
		Catch ex As Exception
			ErroreFunzione = True
			StringaErrore_internal = ex.Message
		End Try
		If Not ErroreFunzione Then
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
			CmdSYRINEXDataBaseTemp = New SqlCommand(StringaSQL_internal, CnSYRINEXDataBaseTemp)
			Try
				' If the existence query itself throws, its message is kept, no procedure call is
				' attempted, and the connection is still closed below.
				TabellaSQL_internal = CmdSYRINEXDataBaseTemp.ExecuteReader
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
					' Closing the reader here frees the connection for the delete command.
					.Close()
				End With
			End If
			If Not ErroreFunzione_internal Then
				Try
					CmdSYRINEXDataBaseTemp = New SqlCommand(NomeComando_internal, CnSYRINEXDataBaseTemp)
					CmdSYRINEXDataBaseTemp.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = ex.Message
				End Try
				If Not ErroreFunzione_internal Then
					' The same output pair as in the create-or-modify method, so the outcome rules
					' after execution are identical.
					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = SqlDbType.Int
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					ParametroSQL_internal.Direction = ParameterDirection.Output
					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output
					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
					NomeParametroSQL_internal = "@SIDOrganizzazione"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
					NomeParametroSQL_internal = "@SIDCentroCosto"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = SIDCentroCosto
					NomeParametroSQL_internal = "@SIDCentroSubCosto"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = SIDCentroSubCosto
					NomeParametroSQL_internal = "@SIDCentroSubSubCosto"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					' The procedure receives the whole chain of identifiers, from organization
					' down to sub-sub cost center.
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = SIDCentroSubSubCosto
					Try
						' An exception here leaves NumeroErrore_internal at 1001 with no
						' description lookup, which is what separates a failed execution from a
						' code returned by the procedure.
						CmdSYRINEXDataBaseTemp.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione_internal = True
						NumeroErrore_internal = 1001
						StringaErrore_internal = ex.Message
					End Try
					If Not ErroreFunzione_internal Then
						Try
							NumeroErrore_internal = CType(CmdSYRINEXDataBaseTemp.Parameters("@Ritorno").Value, Integer)
						Catch ex As Exception
							NumeroErrore_internal = -1
							StringaErrore_internal = ex.Message
						End Try
						Try
							StringaErrore_internal = CType(CmdSYRINEXDataBaseTemp.Parameters("@StringaErrore").Value, String)
						Catch ex As Exception
							StringaErrore_internal = ""
						End Try
						' A delete that returns 0 ends as an error, and its message then comes
						' from the description lookup for code 0, not from @StringaErrore.
						If NumeroErrore_internal > 0 Then
							ErroreFunzione_internal = False
						Else
							ErroreFunzione_internal = True
						End If
						' Because VB And evaluates both sides, both comparisons run; the result is
						' True only when the code is neither -1 nor -2.
						If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
							StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
						End If
					End If
				End If
			End If
			' Closed only on the branch where Open succeeded; the Else branch never had an open
			' connection.
			CnSYRINEXDataBaseTemp.Close()
		Else
			ErroreFunzione_internal = True
		End If
	End Sub

	''' <summary>
	''' Deletes the hardware component given by SIDComponenteHardware under the hardware item
	''' SIDHardware, following the same existence check, execution and code rules as the cost center
	''' methods.
	''' </summary>
	Friend Sub SPHardwareComponenteHardwareElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal SIDComponenteHardware As Guid)
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareComponenteHardwareElimina).NomeOggetto
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0
		' Each call builds and opens its own connection, so no connection is shared between these
		' methods or kept after the call.
		Dim CnSYRINEXDataBaseTemp As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Dim CmdSYRINEXDataBaseTemp As SqlCommand
		Dim ErroreFunzione As Boolean
		Try
			CnSYRINEXDataBaseTemp.Open()
		Catch ex As Exception
			ErroreFunzione = True
			StringaErrore_internal = ex.Message
		End Try
		If Not ErroreFunzione Then
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
			CmdSYRINEXDataBaseTemp = New SqlCommand(StringaSQL_internal, CnSYRINEXDataBaseTemp)
			Try
				TabellaSQL_internal = CmdSYRINEXDataBaseTemp.ExecuteReader
			Catch ex As Exception
				ErroreFunzione_internal = True
				StringaErrore_internal = ex.Message
			End Try
			' Reached with ErroreFunzione_internal False only when the reader was obtained, so
			' TabellaSQL_internal refers to this query's reader.
			If Not ErroreFunzione_internal Then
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
			If Not ErroreFunzione_internal Then
				Try
					CmdSYRINEXDataBaseTemp = New SqlCommand(NomeComando_internal, CnSYRINEXDataBaseTemp)
					CmdSYRINEXDataBaseTemp.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = ex.Message
				End Try
				If Not ErroreFunzione_internal Then
					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = SqlDbType.Int
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					ParametroSQL_internal.Direction = ParameterDirection.Output
					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output
					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
					NomeParametroSQL_internal = "@SIDOrganizzazione"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
					NomeParametroSQL_internal = "@SIDHardware"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = SIDHardware
					' The component identifier is the last input; together with SIDHardware and
					' SIDOrganizzazione it is all this procedure receives.
					NomeParametroSQL_internal = "@SIDComponenteHardware"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = SIDComponenteHardware
					Try
						CmdSYRINEXDataBaseTemp.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione_internal = True
						NumeroErrore_internal = 1001
						StringaErrore_internal = ex.Message
					End Try
					If Not ErroreFunzione_internal Then
						Try
							' The code is read only after a successful execution; the Direction
							' set to Output earlier is what makes the value come back.
							NumeroErrore_internal = CType(CmdSYRINEXDataBaseTemp.Parameters("@Ritorno").Value, Integer)
						Catch ex As Exception
							NumeroErrore_internal = -1
							StringaErrore_internal = ex.Message
						End Try
						Try
							StringaErrore_internal = CType(CmdSYRINEXDataBaseTemp.Parameters("@StringaErrore").Value, String)
						Catch ex As Exception
							StringaErrore_internal = ""
						End Try
						' A positive code marks success; zero or negative marks failure, with the
						' text settled in the next step.
						If NumeroErrore_internal > 0 Then
							ErroreFunzione_internal = False
						Else
							ErroreFunzione_internal = True
						End If
						' Here, as in the other methods, the description replaces the procedure's
						' own text except for codes -1 and -2.
						If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
							StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
						End If
					End If
				End If
			End If
			' The connection is released before the caller inspects the shared fields.
			CnSYRINEXDataBaseTemp.Close()
		Else
			ErroreFunzione_internal = True
		End If
	End Sub

	''' <summary>
	''' Adds a hardware component manually under SIDHardware; unlike the delete methods, it passes
	''' DriverClass and a description instead of a component identifier.
	''' </summary>
	Friend Sub SPHardwareComponenteHardwareAggiuntaManuale350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal DriverClass As String, ByVal DescrizioneComponenteHardware As String)
		' The procedure name for manual addition comes from the same schema table, so the
		' existence check and the error description both use it.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareComponenteHardwareAggiuntaManuale).NomeOggetto
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0
		Dim CnSYRINEXDataBaseTemp As SqlConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Dim CmdSYRINEXDataBaseTemp As SqlCommand
		Dim ErroreFunzione As Boolean
		Try
			CnSYRINEXDataBaseTemp.Open()
		Catch ex As Exception
			ErroreFunzione = True
			StringaErrore_internal = ex.Message
		End Try
		If Not ErroreFunzione Then
			StringaSQL_internal = "Select * from Sysobjects"
			StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"
			CmdSYRINEXDataBaseTemp = New SqlCommand(StringaSQL_internal, CnSYRINEXDataBaseTemp)
			Try
				' ExecuteReader runs the Sysobjects query; any row at all is enough to treat the
				' procedure as present.
				TabellaSQL_internal = CmdSYRINEXDataBaseTemp.ExecuteReader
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
						' Marks the procedure as missing; the parameter binding and execution
						' steps below are skipped, but the connection is still closed.
						ErroreFunzione_internal = True
						StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
					End If
					.Close()
				End With
			End If
			If Not ErroreFunzione_internal Then
				Try
					' Creating the stored procedure command is wrapped in its own Try, so a
					' failure here ends the call with that exception's message.
					CmdSYRINEXDataBaseTemp = New SqlCommand(NomeComando_internal, CnSYRINEXDataBaseTemp)
					CmdSYRINEXDataBaseTemp.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione_internal = True
					StringaErrore_internal = ex.Message
				End Try
				If Not ErroreFunzione_internal Then
					NomeParametroSQL_internal = "@Ritorno"
					TipoParametroSQL_internal = SqlDbType.Int
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Value = 0
					ParametroSQL_internal.Direction = ParameterDirection.Output
					NomeParametroSQL_internal = "@StringaErrore"
					TipoParametroSQL_internal = SqlDbType.NVarChar
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					ParametroSQL_internal.Size = 4000
					ParametroSQL_internal.Value = ""
					ParametroSQL_internal.Direction = ParameterDirection.Output
					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
					TipoParametroSQL_internal = SqlDbType.Bit
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
					NomeParametroSQL_internal = "@SIDOrganizzazione"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
					NomeParametroSQL_internal = "@SIDHardware"
					TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = SIDHardware
					' Both text inputs are non-Unicode VarChar with no Size, so each length is
					' taken from its value at execution.
					NomeParametroSQL_internal = "@DriverClass"
					TipoParametroSQL_internal = SqlDbType.VarChar
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = DriverClass
					NomeParametroSQL_internal = "@DescrizioneComponenteHardware"
					TipoParametroSQL_internal = SqlDbType.VarChar
					ParametroSQL_internal = CmdSYRINEXDataBaseTemp.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
					CmdSYRINEXDataBaseTemp.Parameters(NomeParametroSQL_internal).Value = DescrizioneComponenteHardware
					Try
						' On failure here, code 1001 and the exception text are the final outcome
						' of this call.
						CmdSYRINEXDataBaseTemp.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione_internal = True
						NumeroErrore_internal = 1001
						StringaErrore_internal = ex.Message
					End Try
					If Not ErroreFunzione_internal Then
						Try
							' A returned code of -2 passes through unchanged, and the rule below
							' keeps the procedure's own message for it.
							NumeroErrore_internal = CType(CmdSYRINEXDataBaseTemp.Parameters("@Ritorno").Value, Integer)
						Catch ex As Exception
							NumeroErrore_internal = -1
							StringaErrore_internal = ex.Message
						End Try
						Try
							StringaErrore_internal = CType(CmdSYRINEXDataBaseTemp.Parameters("@StringaErrore").Value, String)
						Catch ex As Exception
							StringaErrore_internal = ""
						End Try
						' Example: @Ritorno = 1 gives ErroreFunzione_internal False, while
						' @Ritorno = -2 gives True, with the text from @StringaErrore kept.
						If NumeroErrore_internal > 0 Then
							ErroreFunzione_internal = False
						Else
							ErroreFunzione_internal = True
						End If
						' CType to CodiciErrore35 converts the integer without checking it against
						' the enum, and any value other than -1 or -2 is passed to
						' StringaDescrizioneErrore35.
						If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
							StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
						End If
					End If
				End If
			End If
			' The connection is closed once the procedure outcome has been settled, and before the
			' method returns.
			CnSYRINEXDataBaseTemp.Close()
		Else
			' A failed Open leaves the shared error flag set with the connection's exception
			' message and code 0.
			ErroreFunzione_internal = True
		End If
	End Sub

End Class

' Calls three stored procedures that share one call key (organisation, call type, reference year
' and call number); the first also passes a document id, name, link flag, bytes, a work-info text
' and a public flag. Every method follows the same sequence: resolve the procedure name through
' Schema_internal, open a connection, confirm in Sysobjects that the procedure exists under dbo,
' bind @Ritorno and @StringaErrore as outputs ahead of the inputs, execute, then map the outputs
' onto class fields. Nothing is returned; callers read ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal afterwards. Since these and the SQL scratch
' fields are class state written by every method, two calls on the same object must not run at
' once.
Imports System.Data.SqlClient
Partial Public Class SP35

	Friend Sub SPAttachADocumentToATicketOnAnHardwareObjectInAWorkstationIOwn350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento() As Byte, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
		' Both result fields are reset here so a previous call's error cannot leak into this one;
		' StringaErrore_internal is only overwritten on the paths below.
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAttachADocumentToATicketOnAnHardwareObjectInAWorkstationIOwn).NomeOggetto : ErroreFunzione_internal = False : NumeroErrore_internal = 0
		Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Dim SwErroreConnessione As Boolean
		' On failure the Else branch at the end sets the error flag, so NumeroErrore_internal
		' stays 0 and the message is the exception text.
		Try : cn.Open()
		Catch ex As Exception : SwErroreConnessione = True : StringaErrore_internal = ex.Message : End Try
		If Not SwErroreConnessione Then
			' object_id returns NULL for an unknown name, and no id equals NULL, so a missing
			' procedure yields an empty reader rather than an exception.
			StringaSQL_internal = "Select * from Sysobjects" : StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
			Dim cmd As New SqlCommand(StringaSQL_internal, cn)
			' The name is wrapped as [dbo].[name] so object_id resolves it in the dbo schema even
			' if it contains characters that need quoting.
			cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
			Try : TabellaSQL_internal = cmd.ExecuteReader
			Catch ex As Exception : ErroreFunzione_internal = True : StringaErrore_internal = ex.Message : End Try
			If Not ErroreFunzione_internal Then
				With TabellaSQL_internal
					' An existing procedure clears any message left from earlier; an absent one is
					' reported with the resource text instead of letting the later call fail.
					If .HasRows Then : StringaErrore_internal = "" : ErroreFunzione_internal = False
					Else : ErroreFunzione_internal = True : StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione : End If
					' The reader must be closed before the next command runs on the same
					' connection, which allows only one open reader at a time unless multiple
					' active result sets are enabled.
					.Close()
				End With
			End If
			If Not ErroreFunzione_internal Then
				Try
					' The same variable now holds a command that runs the stored procedure by
					' name, so the Sysobjects parameter is not carried over.
					cmd = New SqlCommand(NomeComando_internal, cn) : cmd.CommandType = CommandType.StoredProcedure
				Catch ex As Exception : ErroreFunzione_internal = True : StringaErrore_internal = ex.Message : End Try
				If Not ErroreFunzione_internal Then
					' The two output parameters are bound first; their initial values are what the
					' procedure sees if it reads them before assigning.
					NomeParametroSQL_internal = "@Ritorno" : TipoParametroSQL_internal = SqlDbType.Int : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : ParametroSQL_internal.Value = 0 : ParametroSQL_internal.Direction = ParameterDirection.Output
					' A variable-length output parameter needs an explicit Size, otherwise the
					' text the procedure writes back is truncated to the size of the initial empty
					' value.
					NomeParametroSQL_internal = "@StringaErrore" : TipoParametroSQL_internal = SqlDbType.NVarChar : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : ParametroSQL_internal.Size = 4000 : ParametroSQL_internal.Value = "" : ParametroSQL_internal.Direction = ParameterDirection.Output
					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione" : TipoParametroSQL_internal = SqlDbType.Bit : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
					NomeParametroSQL_internal = "@SIDOrganizzazione" : TipoParametroSQL_internal = SqlDbType.UniqueIdentifier : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
					NomeParametroSQL_internal = "@SIDTipoChiamata" : TipoParametroSQL_internal = SqlDbType.UniqueIdentifier : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
					NomeParametroSQL_internal = "@AnnoRiferimento" : TipoParametroSQL_internal = SqlDbType.SmallInt : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : cmd.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
					NomeParametroSQL_internal = "@NumeroChiamata" : TipoParametroSQL_internal = SqlDbType.Int : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : cmd.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
					NomeParametroSQL_internal = "@SIDDocumento" : TipoParametroSQL_internal = SqlDbType.UniqueIdentifier : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : cmd.Parameters(NomeParametroSQL_internal).Value = SIDDocumento
					' The document name goes as non-Unicode VarChar, while the work-info text
					' below goes as NVarChar.
					NomeParametroSQL_internal = "@NomeDocumento" : TipoParametroSQL_internal = SqlDbType.VarChar : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : cmd.Parameters(NomeParametroSQL_internal).Value = NomeDocumento
					NomeParametroSQL_internal = "@IsLink" : TipoParametroSQL_internal = SqlDbType.Bit : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : cmd.Parameters(NomeParametroSQL_internal).Value = IsLink
					' Image carries the raw bytes; a Nothing array leaves the parameter with no
					' value, which SqlClient does not send as SQL NULL (that needs DBNull.Value).
					NomeParametroSQL_internal = "@ImageDocumento" : TipoParametroSQL_internal = SqlDbType.Image : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : cmd.Parameters(NomeParametroSQL_internal).Value = ImageDocumento
					NomeParametroSQL_internal = "@TestoWorkinfo" : TipoParametroSQL_internal = SqlDbType.NVarChar : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : cmd.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
					NomeParametroSQL_internal = "@SwPublic" : TipoParametroSQL_internal = SqlDbType.Bit : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : cmd.Parameters(NomeParametroSQL_internal).Value = SwPublic
					' Any exception here sets the error flag with NumeroErrore_internal = 1001 and
					' keeps the exception text, because the output reading below is skipped;
					' callers must test the flag, since 1001 is positive.
					Try : cmd.ExecuteNonQuery()
					Catch ex As Exception : ErroreFunzione_internal = True : NumeroErrore_internal = 1001 : StringaErrore_internal = ex.Message : End Try
					If Not ErroreFunzione_internal Then
						' A DBNull or non-integer @Ritorno cannot be converted and becomes -1; the
						' @StringaErrore read that follows then sets the message in place of the
						' exception text.
						Try : NumeroErrore_internal = CType(cmd.Parameters("@Ritorno").Value, Integer)
						Catch ex As Exception : NumeroErrore_internal = -1 : StringaErrore_internal = ex.Message : End Try
						' The procedure's own message is taken as is; a value that cannot become a
						' String leaves an empty message.
						Try : StringaErrore_internal = CType(cmd.Parameters("@StringaErrore").Value, String)
						Catch ex As Exception : StringaErrore_internal = "" : End Try
						' Only a positive code counts as success: @Ritorno = 3 gives no error,
						' while 0 or any negative value gives an error.
						If NumeroErrore_internal > 0 Then : ErroreFunzione_internal = False : Else : ErroreFunzione_internal = True : End If
						' Every code other than -1 and -2, successful ones included, has its
						' message replaced by the description that StringaDescrizioneErrore35
						' gives for this procedure and code; -1 and -2 keep the procedure's own
						' text.
						If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then : StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal) : End If
					End If
				End If
			End If
			' Close is reached on every path once the connection opened, because each step above
			' catches its own exceptions.
			cn.Close()
		Else
			ErroreFunzione_internal = True
		End If
	End Sub

	''' <summary>
	''' Same sequence and outcome rules as the document method above, with only the call key passed
	''' as input.
	''' </summary>
	Friend Sub SPChiamataLogModificheElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer)
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataLogModificheElimina).NomeOggetto : ErroreFunzione_internal = False : NumeroErrore_internal = 0
		Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
		Dim SwErroreConnessione As Boolean
		Try : cn.Open()
		Catch ex As Exception : SwErroreConnessione = True : StringaErrore_internal = ex.Message : End Try
		If Not SwErroreConnessione Then
			StringaSQL_internal = "Select * from Sysobjects" : StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
			Dim cmd As New SqlCommand(StringaSQL_internal, cn)
			cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
			Try : TabellaSQL_internal = cmd.ExecuteReader
			Catch ex As Exception : ErroreFunzione_internal = True : StringaErrore_internal = ex.Message : End Try
			If Not ErroreFunzione_internal Then
				With TabellaSQL_internal
					If .HasRows Then : StringaErrore_internal = "" : ErroreFunzione_internal = False
					Else : ErroreFunzione_internal = True : StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione : End If
					.Close()
				End With
			End If
			If Not ErroreFunzione_internal Then
				Try
					cmd = New SqlCommand(NomeComando_internal, cn) : cmd.CommandType = CommandType.StoredProcedure
				Catch ex As Exception : ErroreFunzione_internal = True : StringaErrore_internal = ex.Message : End Try
				If Not ErroreFunzione_internal Then
					NomeParametroSQL_internal = "@Ritorno" : TipoParametroSQL_internal = SqlDbType.Int : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : ParametroSQL_internal.Value = 0 : ParametroSQL_internal.Direction = ParameterDirection.Output
					NomeParametroSQL_internal = "@StringaErrore" : TipoParametroSQL_internal = SqlDbType.NVarChar : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : ParametroSQL_internal.Size = 4000 : ParametroSQL_internal.Value = "" : ParametroSQL_internal.Direction = ParameterDirection.Output
					' Values are set through ParametroSQL_internal, which refers to the parameter
					' just added, so this matches the indexed assignment used in the document
					' method.
					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione" : TipoParametroSQL_internal = SqlDbType.Bit : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : ParametroSQL_internal.Value = SwTestaDirittiEsecuzione
					NomeParametroSQL_internal = "@SIDOrganizzazione" : TipoParametroSQL_internal = SqlDbType.UniqueIdentifier : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : ParametroSQL_internal.Value = SIDOrganizzazione
					NomeParametroSQL_internal = "@SIDTipoChiamata" : TipoParametroSQL_internal = SqlDbType.UniqueIdentifier : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : ParametroSQL_internal.Value = SIDTipoChiamata
					NomeParametroSQL_internal = "@AnnoRiferimento" : TipoParametroSQL_internal = SqlDbType.SmallInt : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : ParametroSQL_internal.Value = AnnoRiferimento
					NomeParametroSQL_internal = "@NumeroChiamata" : TipoParametroSQL_internal = SqlDbType.Int : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : ParametroSQL_internal.Value = NumeroChiamata
					Try : cmd.ExecuteNonQuery()
					Catch ex As Exception : ErroreFunzione_internal = True : NumeroErrore_internal = 1001 : StringaErrore_internal = ex.Message : End Try
					If Not ErroreFunzione_internal Then
						Try : NumeroErrore_internal = CType(cmd.Parameters("@Ritorno").Value, Integer)
						Catch ex As Exception : NumeroErrore_internal = -1 : StringaErrore_internal = ex.Message : End Try
						Try : StringaErrore_internal = CType(cmd.Parameters("@StringaErrore").Value, String)
						Catch ex As Exception : StringaErrore_internal = "" : End Try
						' As above, 0 or a negative code is an error; for example @Ritorno = -2
						' keeps the procedure's message, while @Ritorno = 5 gets the looked-up
						' description.
						If NumeroErrore_internal > 0 Then : ErroreFunzione_internal = False : Else : ErroreFunzione_internal = True : End If
						If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then : StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal) : End If
					End If
				End If
			End If
			cn.Close()
		Else
			ErroreFunzione_internal = True
		End If
	End Sub

	''' <summary>
	''' Same deletion as the synchronous version, but started with BeginExecuteNonQuery and
	''' cancelled if it does not finish within the asynchronous limit.
	''' </summary>
	Friend Sub SPChiamataLogModificheElimina350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer)
		' The instance is built from ConnectionTimeOut_internal and is used only for the wait and
		' the cancel steps below.
		Dim SPDA As New SP(ConnectionTimeOut_internal)
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataLogModificheElimina).NomeOggetto : ErroreFunzione_internal = False : NumeroErrore_internal = 0
		' The asynchronous connection string builder is used because this command is started with
		' BeginExecuteNonQuery rather than ExecuteNonQuery.
		Dim cn As New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
		Dim SwErroreConnessione As Boolean
		Try : cn.Open()
		Catch ex As Exception : SwErroreConnessione = True : StringaErrore_internal = ex.Message : End Try
		If Not SwErroreConnessione Then
			StringaSQL_internal = "Select * from Sysobjects" : StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
			Dim cmd As New SqlCommand(StringaSQL_internal, cn)
			cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
			Try : TabellaSQL_internal = cmd.ExecuteReader
			Catch ex As Exception : ErroreFunzione_internal = True : StringaErrore_internal = ex.Message : End Try
			If Not ErroreFunzione_internal Then
				With TabellaSQL_internal
					If .HasRows Then : StringaErrore_internal = "" : ErroreFunzione_internal = False
					Else : ErroreFunzione_internal = True : StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione : End If
					.Close()
				End With
			End If
			If Not ErroreFunzione_internal Then
				Try
					cmd = New SqlCommand(NomeComando_internal, cn) : cmd.CommandType = CommandType.StoredProcedure
				Catch ex As Exception : ErroreFunzione_internal = True : StringaErrore_internal = ex.Message : End Try
				If Not ErroreFunzione_internal Then
					NomeParametroSQL_internal = "@Ritorno" : TipoParametroSQL_internal = SqlDbType.Int : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : ParametroSQL_internal.Value = 0 : ParametroSQL_internal.Direction = ParameterDirection.Output
					NomeParametroSQL_internal = "@StringaErrore" : TipoParametroSQL_internal = SqlDbType.NVarChar : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : ParametroSQL_internal.Size = 4000 : ParametroSQL_internal.Value = "" : ParametroSQL_internal.Direction = ParameterDirection.Output
					NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione" : TipoParametroSQL_internal = SqlDbType.Bit : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : ParametroSQL_internal.Value = SwTestaDirittiEsecuzione
					NomeParametroSQL_internal = "@SIDOrganizzazione" : TipoParametroSQL_internal = SqlDbType.UniqueIdentifier : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : ParametroSQL_internal.Value = SIDOrganizzazione
					NomeParametroSQL_internal = "@SIDTipoChiamata" : TipoParametroSQL_internal = SqlDbType.UniqueIdentifier : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : ParametroSQL_internal.Value = SIDTipoChiamata
					NomeParametroSQL_internal = "@AnnoRiferimento" : TipoParametroSQL_internal = SqlDbType.SmallInt : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : ParametroSQL_internal.Value = AnnoRiferimento
					NomeParametroSQL_internal = "@NumeroChiamata" : TipoParametroSQL_internal = SqlDbType.Int : ParametroSQL_internal = cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal) : ParametroSQL_internal.Value = NumeroChiamata
					' The handle is assigned only when BeginExecuteNonQuery succeeds, and it is
					' read only on that path because a failure sets the flag.
					Dim LockASyn As IAsyncResult
					Try : LockASyn = cmd.BeginExecuteNonQuery
					Catch ex As Exception : ErroreFunzione_internal = True : NumeroErrore_internal = 1001 : StringaErrore_internal = ex.Message : End Try
					If Not ErroreFunzione_internal Then
						' A True result from the wait leads to EndExecuteNonQuery and the output
						' reading; False leads to the cancel branch, using
						' AsyncQueryTimeOut_internal and SleepThreadTimeOut_internal as passed.
						If SPDA.AttendiRitardoQueryAsincrona(LockASyn, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then
							' EndExecuteNonQuery raises any error the procedure hit, mapped to
							' 1001 like the synchronous call; output parameters hold their values
							' only after it returns.
							Try : cmd.EndExecuteNonQuery(LockASyn)
							Catch ex As Exception : ErroreFunzione_internal = True : NumeroErrore_internal = 1001 : StringaErrore_internal = ex.Message : End Try
							If Not ErroreFunzione_internal Then
								Try : NumeroErrore_internal = CType(cmd.Parameters("@Ritorno").Value, Integer)
								Catch ex As Exception : NumeroErrore_internal = -1 : StringaErrore_internal = ex.Message : End Try
								Try : StringaErrore_internal = CType(cmd.Parameters("@StringaErrore").Value, String)
								Catch ex As Exception : StringaErrore_internal = "" : End Try
								' Unlike the synchronous methods, the description lookup runs only
								' for a failing code, so a positive @Ritorno keeps the procedure's
								' own @StringaErrore text.
								If NumeroErrore_internal > 0 Then : ErroreFunzione_internal = False : Else : ErroreFunzione_internal = True : If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then : StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal) : End If : End If
							End If
						Else
							SPDA.AnnullaQueryAsincrona(cmd, LockASyn)
							' A timeout is reported as -1002 with a resource message.
							' The call is cancelled and no output parameter is read.
							ErroreFunzione_internal = True : NumeroErrore_internal = -1002 : StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
						End If
					End If
				End If
			End If
			' Reached both after completion and after cancelling, so the connection is closed on
			' every path once it opened.
			cn.Close()
		Else
			' A failed open ends here with NumeroErrore_internal still 0 and the exception message
			' already stored.
			ErroreFunzione_internal = True
		End If
	End Sub

End Class

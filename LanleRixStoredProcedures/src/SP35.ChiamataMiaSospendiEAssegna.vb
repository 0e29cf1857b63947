' Wraps two SQL Server stored procedures, whose names are looked up by object code in
' Schema_internal, behind three Friend methods that share one pattern. Each method opens a
' connection, confirms through sysobjects that the procedure exists under dbo, builds a command
' with the output parameters @Ritorno and @StringaErrore followed by the inputs, runs it, and
' converts the return code. Nothing is returned: the outcome is left in the shared fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, which the caller
' reads after the call and before another call overwrites them. The _ASYNC variant runs the same
' procedure as the first method but starts it with BeginExecuteNonQuery and bounds the wait with
' AsyncQueryTimeOut_internal. The working fields (command name, SQL text, reader, parameter
' scratch fields) are instance fields reused by every method.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region " Dichiarazione variabili "
#End Region

#Region " SPChiamataMiaSospendi350 "
	Friend Sub SPChiamataMiaSospendi350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid _
	, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDSospensione As Guid, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

	' The name is resolved at run time from the schema map, so this code targets whatever name the
	' loaded schema assigns. The same name feeds the existence probe, the command text and the
	' error-description lookup.
	NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaSospendi).NomeOggetto
	ErroreFunzione_internal = False
	NumeroErrore_internal = 0

	' If Open throws, the method exits at once with the flag set and the exception text stored, so
	' the Close at the end is not reached on this path.
	Dim Connessione As New SqlConnection(Me.StringaConnessione(NomeServer, NomeDataBase))
	Dim ErroreConnessione As Boolean
	Try
		Connessione.Open()
	Catch ex As Exception
		ErroreConnessione = True
		StringaErrore_internal = ex.Message
	End Try

	If ErroreConnessione Then
		ErroreFunzione_internal = True
		Exit Sub
	End If

	' object_id returns NULL for an object that does not exist, so this query yields a row only
	' when the procedure is present in the connected database.
	StringaSQL_internal = "Select * from Sysobjects"
	StringaSQL_internal += " where id = object_id(@NomeOggetto)"

	Dim Comando As New SqlCommand(StringaSQL_internal, Connessione)
	' Example: if the schema maps the code to a name N, the value sent is "[dbo].[N]". The
	' brackets let object_id resolve names that contain spaces or reserved words.
	Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
	Try
		TabellaSQL_internal = Comando.ExecuteReader
	Catch ex As Exception
		ErroreFunzione_internal = True
		StringaErrore_internal = ex.Message
	End Try

	If Not ErroreFunzione_internal Then
		With TabellaSQL_internal
			' No row means this database has no such procedure, so the resource message reporting
			' it unavailable is stored and the call is never attempted.
			If Not .HasRows Then
				ErroreFunzione_internal = True
				StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
			Else
				' The message is cleared here so that any later text comes only from the execution
				' step or the procedure itself.
				StringaErrore_internal = ""
				ErroreFunzione_internal = False
			End If
			' The reader must be closed before the procedure runs on the same connection, because
			' SqlClient allows only one open reader per connection unless multiple active result
			' sets are enabled.
			.Close()
		End With
	End If

	If Not ErroreFunzione_internal Then
		Try
			' Comando is replaced, so the probe command and its @NomeOggetto parameter are dropped
			' and the parameters below start from an empty collection.
			Comando = New SqlCommand(NomeComando_internal, Connessione)
			Comando.CommandType = CommandType.StoredProcedure
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try
	End If

	If Not ErroreFunzione_internal Then
		' @Ritorno carries the procedure's result code. With CommandType.StoredProcedure,
		' SqlClient sends parameters by name, so their order in the collection does not have to
		' match the procedure's declaration.
		NomeParametroSQL_internal = "@Ritorno"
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
		' A variable-length output parameter needs an explicit size or SqlClient rejects it at
		' execution. 4000 is the largest non-max NVarChar length, so longer messages from the
		' procedure are cut to that.
		ParametroSQL_internal.Size = 4000
		ParametroSQL_internal.Value = ""
		ParametroSQL_internal.Direction = ParameterDirection.Output
		NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
		TipoParametroSQL_internal = SqlDbType.Bit
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		' Each input is found again by name. A name the procedure does not declare makes execution
		' throw, which ends up as code 1001 below.
		Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
		NomeParametroSQL_internal = "@SIDOrganizzazione"
		TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
		NomeParametroSQL_internal = "@SIDTipoChiamata"
		TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
		NomeParametroSQL_internal = "@AnnoRiferimento"
		TipoParametroSQL_internal = SqlDbType.SmallInt
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
		NomeParametroSQL_internal = "@NumeroChiamata"
		TipoParametroSQL_internal = SqlDbType.Int
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
		NomeParametroSQL_internal = "@SIDSospensione"
		TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = SIDSospensione
		NomeParametroSQL_internal = "@TestoWorkinfo"
		TipoParametroSQL_internal = SqlDbType.NVarChar
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		' No size is set, so SqlClient infers it from the length of the string passed in.
		Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
		NomeParametroSQL_internal = "@SwPublic"
		TipoParametroSQL_internal = SqlDbType.Bit
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

		' Any exception here, including errors raised inside the procedure, stores the positive
		' code 1001 together with ErroreFunzione_internal True. Callers must therefore test the
		' flag, not the sign of NumeroErrore_internal.
		Try
			Comando.ExecuteNonQuery()
		Catch ex As Exception
			ErroreFunzione_internal = True
			NumeroErrore_internal = 1001
			StringaErrore_internal = ex.Message
		End Try

		If Not ErroreFunzione_internal Then
			Try
				' A NULL or non-numeric @Ritorno makes CInt throw, and the code falls back to -1.
				NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
			Catch ex As Exception
				NumeroErrore_internal = -1
				StringaErrore_internal = ex.Message
			End Try
			Try
				' The procedure's own message replaces any text from the step above. A NULL output
				' makes CStr throw and leaves an empty string.
				StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
			Catch ex As Exception
				StringaErrore_internal = ""
			End Try
			' Positive codes mean success. Zero and negatives, including -1 from a failed read,
			' mean failure. Example: @Ritorno = 3 gives ErroreFunzione_internal False, while
			' @Ritorno = 0 gives True.
			If NumeroErrore_internal > 0 Then
				ErroreFunzione_internal = False
			Else
				ErroreFunzione_internal = True
			End If
			' For every code except -1 and -2, success codes included, the procedure's message is
			' replaced by the description looked up for the code. CType accepts any integer, so a
			' code with no CodiciErrore35 member still reaches the lookup. Example: @Ritorno = -2
			' keeps the procedure's text, and @Ritorno = 3 gets the description for 3.
			If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
				StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
			End If
		End If
	End If

	' Runs on every path that got past Open, including a failed probe and a failed execution.
	Connessione.Close()

	Exit Sub

	End Sub
#End Region

#Region " SPChiamataMiaSospendi350 Async "
	Friend Sub SPChiamataMiaSospendi350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid _
	, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDSospensione As Guid, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

	Dim SP As New SP(ConnectionTimeOut_internal)
	Dim Connessione As SqlConnection
	Dim Comando As SqlCommand
	Dim ErroreConnessione As Boolean
	Dim RisultatoAsincrono As IAsyncResult

	NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaSospendi).NomeOggetto
	ErroreFunzione_internal = False
	NumeroErrore_internal = 0

	' The connection string comes from StringaConnessioneAsincrona, not StringaConnessione. In
	' .NET Framework SqlClient, BeginExecuteNonQuery fails unless the connection string enables
	' asynchronous processing.
	Connessione = New SqlConnection(Me.StringaConnessioneAsincrona(NomeServer, NomeDataBase))
	Try
		Connessione.Open()
	Catch ex As Exception
		ErroreConnessione = True
		StringaErrore_internal = ex.Message
	End Try

	If ErroreConnessione Then
		ErroreFunzione_internal = True
		Exit Sub
	End If

	StringaSQL_internal = "Select * from Sysobjects"
	StringaSQL_internal += " where id = object_id(@NomeOggetto)"

	Comando = New SqlCommand(StringaSQL_internal, Connessione)
	Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
	Try
		TabellaSQL_internal = Comando.ExecuteReader
	Catch ex As Exception
		ErroreFunzione_internal = True
		StringaErrore_internal = ex.Message
	End Try

	If Not ErroreFunzione_internal Then
		With TabellaSQL_internal
			If Not .HasRows Then
				ErroreFunzione_internal = True
				StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
			Else
				StringaErrore_internal = ""
				ErroreFunzione_internal = False
			End If
			.Close()
		End With
	End If

	If Not ErroreFunzione_internal Then
		Try
			Comando = New SqlCommand(NomeComando_internal, Connessione)
			Comando.CommandType = CommandType.StoredProcedure
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try
	End If

	If Not ErroreFunzione_internal Then
		NomeParametroSQL_internal = "@Ritorno"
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
		ParametroSQL_internal.Size = 4000
		ParametroSQL_internal.Value = ""
		ParametroSQL_internal.Direction = ParameterDirection.Output
		NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
		TipoParametroSQL_internal = SqlDbType.Bit
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
		NomeParametroSQL_internal = "@SIDOrganizzazione"
		TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
		NomeParametroSQL_internal = "@SIDTipoChiamata"
		TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
		NomeParametroSQL_internal = "@AnnoRiferimento"
		TipoParametroSQL_internal = SqlDbType.SmallInt
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
		NomeParametroSQL_internal = "@NumeroChiamata"
		TipoParametroSQL_internal = SqlDbType.Int
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
		NomeParametroSQL_internal = "@SIDSospensione"
		TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = SIDSospensione
		NomeParametroSQL_internal = "@TestoWorkinfo"
		TipoParametroSQL_internal = SqlDbType.NVarChar
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
		NomeParametroSQL_internal = "@SwPublic"
		TipoParametroSQL_internal = SqlDbType.Bit
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

		Try
			' The call returns a handle at once. Output parameters are filled only after
			' EndExecuteNonQuery, so they are read only on that branch.
			RisultatoAsincrono = Comando.BeginExecuteNonQuery()
		Catch ex As Exception
			ErroreFunzione_internal = True
			NumeroErrore_internal = 1001
			StringaErrore_internal = ex.Message
		End Try

		If Not ErroreFunzione_internal Then
			' AsyncQueryTimeOut_internal is narrowed with CShort, which throws OverflowException
			' for values outside -32768 to 32767. A True result leads to EndExecuteNonQuery; False
			' leads to the cancel branch.
			If SP.AttendiRitardoQueryAsincrona(RisultatoAsincrono, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) Then
				Try
					' EndExecuteNonQuery rethrows any error raised while the procedure ran, and it
					' is reported as 1001 just as in the synchronous path.
					Comando.EndExecuteNonQuery(RisultatoAsincrono)
				Catch ex As Exception
					ErroreFunzione_internal = True
					NumeroErrore_internal = 1001
					StringaErrore_internal = ex.Message
				End Try
				If Not ErroreFunzione_internal Then
					Try
						NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
					Catch ex As Exception
						NumeroErrore_internal = -1
						StringaErrore_internal = ex.Message
					End Try
					Try
						StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
					Catch ex As Exception
						StringaErrore_internal = ""
					End Try
					If NumeroErrore_internal > 0 Then
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
						' The lookup is nested inside the failure branch. Example: @Ritorno = 0
						' gets the description for 0, @Ritorno = -1 keeps the procedure's text,
						' and @Ritorno = 4 keeps the procedure's text with ErroreFunzione_internal
						' False.
						If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
							StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
						End If
					End If
				End If
			Else
				SP.AnnullaQueryAsincrona(Comando, RisultatoAsincrono)
				ErroreFunzione_internal = True
				' -1002 is the code for a query stopped because the wait limit ran out.
				' The call is cancelled on this path.
				NumeroErrore_internal = -1002
				StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
			End If
		End If
	End If
	' Reached on every path after a successful Open, including the timeout branch after
	' cancellation.
	Connessione.Close()

	Exit Sub

	End Sub
#End Region

#Region " SPChiamataAssegna350 "
	''' <summary>
	''' Runs the procedure registered for CodiceOggetto35.SPChiamataAssegna synchronously, with the
	''' same flow and outcome rules as SPChiamataMiaSospendi350. It adds SIDTipoGruppoSupporto1,
	''' SIDTipoGruppoSupporto2 and SIDGruppoSupporto, and passes SIDOperatoreAssegnato as a byte
	''' array rather than a Guid. It has no asynchronous counterpart here.
	''' </summary>
	Friend Sub SPChiamataAssegna350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean _
	, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid _
	, ByVal SIDGruppoSupporto As Guid, ByVal SIDOperatoreAssegnato() As Byte, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

	' The schema lookup uses a different object code here, so this method and the suspend methods
	' never share a procedure name.
	NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataAssegna).NomeOggetto
	ErroreFunzione_internal = False
	NumeroErrore_internal = 0

	Dim Connessione As New SqlConnection(Me.StringaConnessione(NomeServer, NomeDataBase))
	Dim ErroreConnessione As Boolean
	Try
		Connessione.Open()
	Catch ex As Exception
		ErroreConnessione = True
		StringaErrore_internal = ex.Message
	End Try

	If ErroreConnessione Then
		ErroreFunzione_internal = True
		Exit Sub
	End If

	StringaSQL_internal = "Select * from Sysobjects"
	StringaSQL_internal += " where id = object_id(@NomeOggetto)"

	Dim Comando As New SqlCommand(StringaSQL_internal, Connessione)
	Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
	Try
		TabellaSQL_internal = Comando.ExecuteReader
	Catch ex As Exception
		ErroreFunzione_internal = True
		StringaErrore_internal = ex.Message
	End Try

	If Not ErroreFunzione_internal Then
		With TabellaSQL_internal
			If Not .HasRows Then
				ErroreFunzione_internal = True
				StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
			Else
				StringaErrore_internal = ""
				ErroreFunzione_internal = False
			End If
			.Close()
		End With
	End If

	If Not ErroreFunzione_internal Then
		Try
			Comando = New SqlCommand(NomeComando_internal, Connessione)
			Comando.CommandType = CommandType.StoredProcedure
		Catch ex As Exception
			ErroreFunzione_internal = True
			StringaErrore_internal = ex.Message
		End Try
	End If

	If Not ErroreFunzione_internal Then
		NomeParametroSQL_internal = "@Ritorno"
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
		ParametroSQL_internal.Size = 4000
		ParametroSQL_internal.Value = ""
		ParametroSQL_internal.Direction = ParameterDirection.Output
		NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
		TipoParametroSQL_internal = SqlDbType.Bit
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
		NomeParametroSQL_internal = "@SIDOrganizzazione"
		TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
		NomeParametroSQL_internal = "@SIDTipoChiamata"
		TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
		NomeParametroSQL_internal = "@AnnoRiferimento"
		TipoParametroSQL_internal = SqlDbType.SmallInt
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
		NomeParametroSQL_internal = "@NumeroChiamata"
		TipoParametroSQL_internal = SqlDbType.Int
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
		NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
		TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1
		NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
		TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2
		NomeParametroSQL_internal = "@SIDGruppoSupporto"
		TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto
		' SqlDbType.Image is variable-length binary, so the array is sent as given, with its size
		' inferred from its length. Its content is not inspected here.
		NomeParametroSQL_internal = "@SIDOperatoreAssegnato"
		TipoParametroSQL_internal = SqlDbType.Image
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = SIDOperatoreAssegnato
		NomeParametroSQL_internal = "@TestoWorkinfo"
		TipoParametroSQL_internal = SqlDbType.NVarChar
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
		NomeParametroSQL_internal = "@SwPublic"
		TipoParametroSQL_internal = SqlDbType.Bit
		ParametroSQL_internal = Comando.Parameters.Add( _
		NomeParametroSQL_internal, _
		TipoParametroSQL_internal)
		Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

		Try
			Comando.ExecuteNonQuery()
		Catch ex As Exception
			ErroreFunzione_internal = True
			NumeroErrore_internal = 1001
			StringaErrore_internal = ex.Message
		End Try

		If Not ErroreFunzione_internal Then
			Try
				NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
			Catch ex As Exception
				NumeroErrore_internal = -1
				StringaErrore_internal = ex.Message
			End Try
			Try
				StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
			Catch ex As Exception
				StringaErrore_internal = ""
			End Try
			If NumeroErrore_internal > 0 Then
				ErroreFunzione_internal = False
			Else
				ErroreFunzione_internal = True
			End If
			' As in the synchronous suspend method, positive codes also get their message replaced
			' by the description, unlike the asynchronous variant.
			If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
				StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
			End If
		End If
	End If

	' Closes the connection on every path that passed Open, whatever the execution outcome.
	Connessione.Close()

	Exit Sub

	End Sub
#End Region

End Class

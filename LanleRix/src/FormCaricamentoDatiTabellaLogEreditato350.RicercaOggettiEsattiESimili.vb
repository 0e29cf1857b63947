' Looks up hardware records by joining the Hardware table to Postazioni, with one method per kind
' of match. Each method opens its own SqlConnection from LogiXSP_internal.StringaConnessione, runs
' one parameterised query and reads at most the first returned row by column position. It reports
' the outcome through a Boolean return value and ByRef outputs. The exact search requires every
' identifier from the input file to match inside one organization, and it returns where the record
' sits. The two similar searches fix the workstation location, accept a match on any non-blank
' identifier, and return the identifiers stored in the database.
Imports LanleRix.StoredProcedures

Imports System.Data.SqlClient

Partial Public Class FormCaricamentoDatiTabellaLogEreditato350
	Inherits FormMDIChildGenerico

	''' <summary>
	''' Returns True when a Hardware row of the organization matches all the input identifiers
	''' together. It then fills the ByRef location SIDs, the hardware SID and the owner-inheritance
	''' data from the first such row. When no row matches, those outputs are reset to GUID_NULLO and
	''' inheritance is set to True. On a connection or query error the message is shown and False is
	''' returned, with the ByRef outputs left as they were passed in.
	''' </summary>
	Public Function OggettoESATTOPresenteNelDatabaseInPostazioneDiversa(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal Organizzazione As Guid, ByRef SIDAreaSulDatabase As Guid, ByRef SIDSitoSulDatabase As Guid, ByRef SIDBuildingSulDatabase As Guid, ByRef SIDPianoSulDatabase As Guid, ByRef SIDRoomSulDatabase As Guid, ByRef SIDPostazioneSulDatabase As Guid, ByRef SIDHardwareOggettoSulDatabase As Guid, ByRef EreditaPropritarioDaPostazioneSulDatabase As Boolean, ByRef SIDPostazioneProprietarioSulDatabase As Guid, ByVal SerialNumberSulFileDiInput As String, ByVal SerialNumber2SulFileDiInput As String, ByVal MatricolaSulFileDiInput As String, ByVal DominioWorkgroupSulFileDiInput As String, ByVal NomeNetBIOSSulFileDiInput As String, ByVal UUIDSulFileDiInput As Guid, ByVal IMEISulFileDiInput As String, ByVal IMEI2SulFileDiInput As String) As Boolean
		Dim OggettoPresenteNelDatabase As Boolean
		Dim DatabaseConnection As System.Data.SqlClient.SqlConnection
		Dim SQLCommand As System.Data.SqlClient.SqlCommand
		Dim ReaderMyRecordset As System.Data.SqlClient.SqlDataReader
		Dim Indice As Integer
		Dim ErroreSQL As Boolean
		Dim QueryString As String

		' Stays False on every error path, so the caller receives the same result for a failed
		' query as for an object that is not in the database.
		OggettoPresenteNelDatabase = False
		ErroreSQL = False
		ReaderMyRecordset = Nothing
		QueryString = ""

		'---- CONNESSIONE ALLA TABELLA
		DatabaseConnection = New System.Data.SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))

		' A failure to open is caught instead of propagated, and ErroreSQL then skips all of the
		' query work below.
		Try
			DatabaseConnection.Open()
		Catch exc As Exception
			'Errore durante il tentativo di connessione al database
			ErroreSQL = True
			MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
		End Try

		If ErroreSQL = False Then
			'---- QUERY DATABASE
			'---- PRELEVO I CAMPI DALLE TABELLE HARDWARE o POSATIVO
			QueryString = "Select Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom, Hardware.SIDPostazione,"
			QueryString = QueryString & " Hardware.SIDHardware, Hardware.EreditaProprietarioDaPostazione, Hardware.SIDPostazioneProprietario"
			QueryString = QueryString & " from Hardware"
			QueryString = QueryString & " inner join Postazioni"
			QueryString = QueryString & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
			QueryString = QueryString & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
			QueryString = QueryString & " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
			' Every text identifier is compared case-insensitively through upper() on both sides,
			' and all of them must match in the same row. For example, a row with equal serials
			' but NomeNetBIOS "PC01" against an input of "PC02" is not returned.
			QueryString = QueryString & "   and upper(Hardware.SerialNumber) = upper(@SerialNumber)"
			QueryString = QueryString & "   and upper(Hardware.SerialNumber2) = upper(@SerialNumber2)"
			QueryString = QueryString & "   and upper(Hardware.Matricola) = upper(@Matricola)"
			QueryString = QueryString & "   and upper(Hardware.DominioWorkGroup) = upper(@DominioWorkgroup)"
			QueryString = QueryString & "   and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
			' The UUID is compared as a GUID, so no case folding is applied.
			QueryString = QueryString & "   and UUID = @UUID"
			QueryString = QueryString & "   and upper(Hardware.IMEI) = upper(@IMEI)"
			QueryString = QueryString & "   and upper(Hardware.IMEI2) = upper(@IMEI2)"

			SQLCommand = New System.Data.SqlClient.SqlCommand(QueryString, DatabaseConnection)
			SQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
			' Nothing is replaced by an empty string so that the parameter carries a value. An
			' input without a serial therefore matches only a row whose serial is also the empty
			' string.
			SQLCommand.Parameters.AddWithValue("@SerialNumber", If(SerialNumberSulFileDiInput, String.Empty))
			SQLCommand.Parameters.AddWithValue("@SerialNumber2", If(SerialNumber2SulFileDiInput, String.Empty))
			SQLCommand.Parameters.AddWithValue("@Matricola", If(MatricolaSulFileDiInput, String.Empty))
			SQLCommand.Parameters.AddWithValue("@DominioWorkgroup", If(DominioWorkgroupSulFileDiInput, String.Empty))
			SQLCommand.Parameters.AddWithValue("@NomeNetBIOS", If(NomeNetBIOSSulFileDiInput, String.Empty))
			SQLCommand.Parameters.AddWithValue("@UUID", UUIDSulFileDiInput)
			SQLCommand.Parameters.AddWithValue("@IMEI", If(IMEISulFileDiInput, String.Empty))
			SQLCommand.Parameters.AddWithValue("@IMEI2", If(IMEI2SulFileDiInput, String.Empty))

			Try
				' If execution fails, the error is reported and the reading step is skipped, but
				' the connection is still closed below.
				ReaderMyRecordset = SQLCommand.ExecuteReader
			Catch exc As Exception
				ErroreSQL = True
				MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
			End Try

			If ErroreSQL = False Then
				With ReaderMyRecordset
					'---- LEGGO IL RECORDSET RESTITUITO DALLA QUERY
					If .HasRows = True Then
						'---- OGGETTO TROVATO
						.Read()
						OggettoPresenteNelDatabase = True
						' Indice walks the select list in order: 0 SIDArea, 1 SIDSito, 2
						' SIDBuilding, 3 SIDPiano, 4 SIDRoom, 5 SIDPostazione, 6 SIDHardware, 7
						' EreditaProprietarioDaPostazione, 8 SIDPostazioneProprietario. Adding or
						' moving a column in QueryString means shifting these reads to match. The
						' typed getters also need non-NULL values.
						Indice = 0

						SIDAreaSulDatabase = .GetGuid(Indice)
						Indice = Indice + 1
						SIDSitoSulDatabase = .GetGuid(Indice)
						Indice = Indice + 1
						SIDBuildingSulDatabase = .GetGuid(Indice)
						Indice = Indice + 1
						SIDPianoSulDatabase = .GetGuid(Indice)
						Indice = Indice + 1
						SIDRoomSulDatabase = .GetGuid(Indice)
						Indice = Indice + 1
						SIDPostazioneSulDatabase = .GetGuid(Indice)
						Indice = Indice + 1
						SIDHardwareOggettoSulDatabase = .GetGuid(Indice)
						Indice = Indice + 1
						EreditaPropritarioDaPostazioneSulDatabase = .GetBoolean(Indice)
						Indice = Indice + 1
						SIDPostazioneProprietarioSulDatabase = .GetGuid(Indice)
					Else
						'---- OGGETTO NON TROVATO
						OggettoPresenteNelDatabase = False
						' Fixed not-found defaults give the caller a predictable set of outputs
						' whenever the return value is False after a successful query.
						SIDAreaSulDatabase = GUID_NULLO
						SIDSitoSulDatabase = GUID_NULLO
						SIDBuildingSulDatabase = GUID_NULLO
						SIDPianoSulDatabase = GUID_NULLO
						SIDRoomSulDatabase = GUID_NULLO
						SIDPostazioneSulDatabase = GUID_NULLO
						SIDHardwareOggettoSulDatabase = GUID_NULLO
						EreditaPropritarioDaPostazioneSulDatabase = True
						SIDPostazioneProprietarioSulDatabase = GUID_NULLO
					End If

					' The reader is closed before the connection that it reads from.
					.Close()
				End With
			End If

			' This line runs only inside the block reached after a successful Open, so a
			' connection that never opened is not closed.
			DatabaseConnection.Close()
		End If

		Return OggettoPresenteNelDatabase
	End Function

	''' <summary>
	''' With the workstation location fixed by the input SIDs, returns True when a Hardware row
	''' there matches at least one non-blank identifier: NetBIOS name with domain, serial, matricola
	''' or UUID. The ByRef identifier strings act both as search keys and as outputs, and are
	''' overwritten with the stored values of the first matching row.
	''' </summary>
	Public Function OLD_OggettoSIMILEPresenteNelDatabaseInPostazioneEsatta(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazioneSulFileDiInput As Guid, ByVal SIDAreaSulFileDiInput As Guid, ByVal SIDSitoSulFileDiInput As Guid, ByVal SIDBuildingSulFileDiInput As Guid, ByVal SIDPianoSulFileDiInput As Guid, ByVal SIDRoomSulFileDiInput As Guid, ByVal SIDPostazioneSulFileDiInput As Guid, ByRef SIDHardwareSulDatabase As Guid, ByRef EreditaProprietarioDaPostazioneSulDatabase As Boolean, ByRef SIDPostazioneProprietarioSulDatabase As Guid, ByRef SerialNumberSulDatabase As String, ByRef SerialNumber2SulDatabase As String, ByRef MatricolaSulDatabase As String, ByRef DominioWorkgroupSulDatabase As String, ByRef NomeNetBIOSSulDatabase As String, ByVal UUIDSulDatabase As Guid, ByRef IMEISulDatabase As String, ByRef IMEI2SulDatabase As String) As Boolean

		Dim OggettoPresenteNelDatabase As Boolean
		Dim ErroreSQL As Boolean
		Dim DatabaseConnection As System.Data.SqlClient.SqlConnection
		Dim SQLCommand As System.Data.SqlClient.SqlCommand
		Dim ReaderMyRecordset As System.Data.SqlClient.SqlDataReader
		Dim Indice As Integer
		Dim QueryString As String
		Dim Condizione As String

		OggettoPresenteNelDatabase = False

		ErroreSQL = False
		ReaderMyRecordset = Nothing
		QueryString = ""
		Condizione = ""

		' At least one of these identifiers must be non-blank. Otherwise no connection is opened
		' and False is returned. DominioWorkgroup alone does not satisfy this check.
		If NomeNetBIOSSulDatabase.Trim <> "" Or SerialNumberSulDatabase.Trim <> "" Or MatricolaSulDatabase.Trim <> "" Or UUIDSulDatabase <> GUID_NULLO Then
			Condizione = ""

			'---- NOMENETBIOS
			If NomeNetBIOSSulDatabase.Trim <> "" Then
				' The NetBIOS name only counts together with its domain or workgroup. For example,
				' name "PC01" with an empty domain matches only rows whose domain is also empty.
				Condizione = "upper(Hardware.DominioWorkgroup) = upper(@DominioWorkgroup) and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
			End If

			'---- SERIALNUMBER
			If SerialNumberSulDatabase.Trim <> "" Then
				' " or " is added only when a clause is already present. A serial alone yields a
				' single clause, while NetBIOS plus UUID yields "<domain and name> or
				' Hardware.UUID = @UUID". Because SQL binds "and" tighter than "or", the
				' domain-and-name pair stays together.
				If Condizione.Trim <> "" Then Condizione = Condizione & " or "
				Condizione = Condizione & "upper(Hardware.SerialNumber) = upper(@SerialNumber)"
			End If

			'---- MATRICOLA
			If MatricolaSulDatabase.Trim <> "" Then
				If Condizione.Trim <> "" Then Condizione = Condizione & " or "
				Condizione = Condizione & "upper(Hardware.Matricola) = upper(@Matricola)"
			End If

			'---- UUID
			If UUIDSulDatabase <> GUID_NULLO Then
				If Condizione.Trim <> "" Then Condizione = Condizione & " or "
				Condizione = Condizione & "Hardware.UUID = @UUID"
			End If

			'---- CONNESSIONE ALLA TABELLA
			DatabaseConnection = New System.Data.SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

			Try
				DatabaseConnection.Open()
			Catch exc As Exception
				'Errore durante il tentativo di connessione al database
				ErroreSQL = True
				MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
			End Try

			If ErroreSQL = False Then
				'---- QUERY DATABASE
				QueryString = "Select Hardware.SIDHardware, Hardware.EreditaProprietarioDaPostazione, Hardware.SIDPostazioneProprietario,"
				QueryString = QueryString & " Hardware.SerialNumber, Hardware.Matricola, Hardware.DominioWorkgroup, Hardware.NomeNetBIOS, Hardware.UUID"
				QueryString = QueryString & " from Hardware"
				QueryString = QueryString & " inner join Postazioni"
				QueryString = QueryString & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
				QueryString = QueryString & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
				' All seven location SIDs from the input file must match the joined Postazioni
				' row.
				QueryString = QueryString & " where Postazioni.SIDOrganizzazione = @SIDOrganizzazione"
				QueryString = QueryString & "   and Postazioni.SIDArea = @SIDArea"
				QueryString = QueryString & "   and Postazioni.SIDSito = @SIDSito"
				QueryString = QueryString & "   and Postazioni.SIDBuilding = @SIDBuilding"
				QueryString = QueryString & "   and Postazioni.SIDPiano = @SIDPiano"
				QueryString = QueryString & "   and Postazioni.SIDRoom = @SIDRoom"
				QueryString = QueryString & "   and Postazioni.SIDPostazione = @SIDPostazione"
				' The parentheses make the alternatives combine as a whole with the organization
				' and location filters. Without them, a match on any later identifier would escape
				' those filters.
				QueryString = QueryString & "   and (" & Condizione & ")"

				SQLCommand = New System.Data.SqlClient.SqlCommand(QueryString, DatabaseConnection)
				SQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazioneSulFileDiInput)
				SQLCommand.Parameters.AddWithValue("@SIDArea", SIDAreaSulFileDiInput)
				SQLCommand.Parameters.AddWithValue("@SIDSito", SIDSitoSulFileDiInput)
				SQLCommand.Parameters.AddWithValue("@SIDBuilding", SIDBuildingSulFileDiInput)
				SQLCommand.Parameters.AddWithValue("@SIDPiano", SIDPianoSulFileDiInput)
				SQLCommand.Parameters.AddWithValue("@SIDRoom", SIDRoomSulFileDiInput)
				SQLCommand.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneSulFileDiInput)
				' The identifier parameters are added whether or not their clause was built, and
				' any parameter that Condizione does not reference is simply not used by the
				' query.
				SQLCommand.Parameters.AddWithValue("@DominioWorkgroup", If(DominioWorkgroupSulDatabase, String.Empty))
				SQLCommand.Parameters.AddWithValue("@NomeNetBIOS", If(NomeNetBIOSSulDatabase, String.Empty))
				SQLCommand.Parameters.AddWithValue("@SerialNumber", If(SerialNumberSulDatabase, String.Empty))
				SQLCommand.Parameters.AddWithValue("@Matricola", If(MatricolaSulDatabase, String.Empty))
				SQLCommand.Parameters.AddWithValue("@UUID", UUIDSulDatabase)

				Try
					ReaderMyRecordset = SQLCommand.ExecuteReader
				Catch exc As Exception
					ErroreSQL = True
					MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
				End Try

				If ErroreSQL = False Then
					With ReaderMyRecordset
						'---- LEGGO IL RECORDSET RESTITUITO DALLA QUERY
						If .HasRows = True Then
							'---- OGGETTO TROVATO
							.Read()
							OggettoPresenteNelDatabase = True
							Indice = 0

							' Column order: 0 SIDHardware, 1 EreditaProprietarioDaPostazione, 2
							' SIDPostazioneProprietario, 3 SerialNumber, 4 Matricola, 5
							' DominioWorkgroup, 6 NomeNetBIOS, 7 UUID.
							SIDHardwareSulDatabase = .GetGuid(Indice)
							Indice = Indice + 1
							EreditaProprietarioDaPostazioneSulDatabase = .GetBoolean(Indice)
							Indice = Indice + 1
							SIDPostazioneProprietarioSulDatabase = .GetGuid(Indice)
							Indice = Indice + 1
							' The stored value replaces the caller's search key, and surrounding
							' spaces are trimmed. Since the match ignores case, passing "abc123"
							' can come back as "ABC123".
							SerialNumberSulDatabase = Trim(.GetString(Indice))
							Indice = Indice + 1
							MatricolaSulDatabase = Trim(.GetString(Indice))
							Indice = Indice + 1
							DominioWorkgroupSulDatabase = Trim(.GetString(Indice))
							Indice = Indice + 1
							NomeNetBIOSSulDatabase = Trim(.GetString(Indice))
							Indice = Indice + 1
							UUIDSulDatabase = .GetGuid(Indice)
						Else
							'---- OGGETTO NON TROVATO
							OggettoPresenteNelDatabase = False
							' On not-found, the search keys are cleared as well, so the caller
							' loses the values it passed in.
							SIDHardwareSulDatabase = GUID_NULLO
							EreditaProprietarioDaPostazioneSulDatabase = True
							SIDPostazioneProprietarioSulDatabase = GUID_NULLO
							SerialNumberSulDatabase = ""
							MatricolaSulDatabase = ""
							DominioWorkgroupSulDatabase = ""
							NomeNetBIOSSulDatabase = ""
							UUIDSulDatabase = GUID_NULLO
						End If

						.Close()
					End With
				End If

				DatabaseConnection.Close()
			End If
		Else
			' No identifier was available to search by, so the database was not contacted and the
			' ByRef values are untouched.
			OggettoPresenteNelDatabase = False
		End If

		Return OggettoPresenteNelDatabase
	End Function

	''' <summary>
	''' Works like the similar search above, with SerialNumber2, IMEI and IMEI2 added to the check,
	''' the alternatives and the outputs. It connects with the NomeServer and NomeDataBase
	''' parameters. The ByRef identifier strings are search keys on entry and stored values on exit.
	''' </summary>
	Public Function OggettoSIMILEPresenteNelDatabaseInPostazioneEsatta(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazioneSulFileDiInput As Guid, ByVal SIDAreaSulFileDiInput As Guid, ByVal SIDSitoSulFileDiInput As Guid, ByVal SIDBuildingSulFileDiInput As Guid, ByVal SIDPianoSulFileDiInput As Guid, ByVal SIDRoomSulFileDiInput As Guid, ByVal SIDPostazioneSulFileDiInput As Guid, ByRef SIDHardwareSulDatabase As Guid, ByRef EreditaProprietarioDaPostazioneSulDatabase As Boolean, ByRef SIDPostazioneProprietarioSulDatabase As Guid, ByRef SerialNumberSulDatabase As String, ByRef SerialNumber2SulDatabase As String, ByRef MatricolaSulDatabase As String, ByRef DominioWorkgroupSulDatabase As String, ByRef NomeNetBIOSSulDatabase As String, ByVal UUIDSulDatabase As Guid, ByRef IMEISulDatabase As String, ByRef IMEI2SulDatabase As String) As Boolean

		Dim OggettoPresenteNelDatabase As Boolean
		Dim ErroreSQL As Boolean
		Dim DatabaseConnection As System.Data.SqlClient.SqlConnection
		Dim SQLCommand As System.Data.SqlClient.SqlCommand
		Dim ReaderMyRecordset As System.Data.SqlClient.SqlDataReader
		Dim Indice As Integer
		Dim QueryString As String
		Dim Condizione As String

		OggettoPresenteNelDatabase = False

		ErroreSQL = False
		ReaderMyRecordset = Nothing
		QueryString = ""
		Condizione = ""

		' Any one of the seven identifiers being non-blank is enough to run the query. If all are
		' blank, False is returned without contacting the database.
		If NomeNetBIOSSulDatabase.Trim <> "" Or SerialNumberSulDatabase.Trim <> "" Or SerialNumber2SulDatabase.Trim <> "" Or MatricolaSulDatabase.Trim <> "" Or UUIDSulDatabase <> GUID_NULLO Or IMEISulDatabase.Trim <> "" Or IMEI2SulDatabase.Trim <> "" Then
			Condizione = ""

			'---- NOMENETBIOS
			If NomeNetBIOSSulDatabase.Trim <> "" Then
				' Domain and NetBIOS name must match together, and this pair is the first
				' alternative when present.
				Condizione = "upper(Hardware.DominioWorkgroup) = upper(@DominioWorkgroup) and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
			End If

			'---- SERIALNUMBER
			If SerialNumberSulDatabase.Trim <> "" Then
				If Condizione.Trim <> "" Then Condizione = Condizione & " or "
				Condizione = Condizione & "upper(Hardware.SerialNumber) = upper(@SerialNumber)"
			End If

			'---- SERIALNUMBER2
			If SerialNumber2SulDatabase.Trim <> "" Then
				If Condizione.Trim <> "" Then Condizione = Condizione & " or "
				Condizione = Condizione & "upper(Hardware.SerialNumber2) = upper(@SerialNumber2)"
			End If

			'---- MATRICOLA
			If MatricolaSulDatabase.Trim <> "" Then
				If Condizione.Trim <> "" Then Condizione = Condizione & " or "
				Condizione = Condizione & "upper(Hardware.Matricola) = upper(@Matricola)"
			End If

			'---- UUID
			If UUIDSulDatabase <> GUID_NULLO Then
				If Condizione.Trim <> "" Then Condizione = Condizione & " or "
				Condizione = Condizione & "Hardware.UUID = @UUID"
			End If

			'---- IMEI
			If IMEISulDatabase.Trim <> "" Then
				If Condizione.Trim <> "" Then Condizione = Condizione & " or "
				' For example, with only a serial "S1" and an IMEI "I1" given, Condizione becomes
				' "upper(Hardware.SerialNumber) = upper(@SerialNumber) or upper(Hardware.IMEI) =
				' upper(@IMEI)".
				Condizione = Condizione & "upper(Hardware.IMEI) = upper(@IMEI)"
			End If

			'---- IMEI2
			If IMEI2SulDatabase.Trim <> "" Then
				If Condizione.Trim <> "" Then Condizione = Condizione & " or "
				Condizione = Condizione & "upper(Hardware.IMEI2) = upper(@IMEI2)"
			End If


			'---- CONNESSIONE ALLA TABELLA
			DatabaseConnection = New System.Data.SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))

			Try
				DatabaseConnection.Open()
			Catch exc As Exception
				'Errore durante il tentativo di connessione al database
				ErroreSQL = True
				MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
			End Try

			If ErroreSQL = False Then
				'---- QUERY DATABASE
				QueryString = "Select Hardware.SIDHardware, Hardware.EreditaProprietarioDaPostazione, Hardware.SIDPostazioneProprietario,"
				QueryString = QueryString & "   Hardware.SerialNumber, Hardware.SerialNumber2, Hardware.Matricola, Hardware.DominioWorkgroup,"
				QueryString = QueryString & "   Hardware.NomeNetBIOS, Hardware.UUID, Hardware.IMEI, Hardware.IMEI2"
				QueryString = QueryString & " from Hardware"
				QueryString = QueryString & " inner join Postazioni"
				QueryString = QueryString & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
				QueryString = QueryString & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
				QueryString = QueryString & " where Postazioni.SIDOrganizzazione = @SIDOrganizzazione"
				QueryString = QueryString & "   and Postazioni.SIDArea = @SIDArea"
				QueryString = QueryString & "   and Postazioni.SIDSito = @SIDSito"
				QueryString = QueryString & "   and Postazioni.SIDBuilding = @SIDBuilding"
				QueryString = QueryString & "   and Postazioni.SIDPiano = @SIDPiano"
				QueryString = QueryString & "   and Postazioni.SIDRoom = @SIDRoom"
				QueryString = QueryString & "   and Postazioni.SIDPostazione = @SIDPostazione"

				' The parentheses keep the "or" alternatives inside the organization and location
				' filters.
				QueryString = QueryString & "   and (" & Condizione & ")"

				SQLCommand = New System.Data.SqlClient.SqlCommand(QueryString, DatabaseConnection)
				SQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazioneSulFileDiInput)
				SQLCommand.Parameters.AddWithValue("@SIDArea", SIDAreaSulFileDiInput)
				SQLCommand.Parameters.AddWithValue("@SIDSito", SIDSitoSulFileDiInput)
				SQLCommand.Parameters.AddWithValue("@SIDBuilding", SIDBuildingSulFileDiInput)
				SQLCommand.Parameters.AddWithValue("@SIDPiano", SIDPianoSulFileDiInput)
				SQLCommand.Parameters.AddWithValue("@SIDRoom", SIDRoomSulFileDiInput)
				SQLCommand.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneSulFileDiInput)
				' All identifier parameters are supplied even when their clause is absent, and
				' Nothing becomes an empty string so that each parameter has a value.
				SQLCommand.Parameters.AddWithValue("@DominioWorkgroup", If(DominioWorkgroupSulDatabase, String.Empty))
				SQLCommand.Parameters.AddWithValue("@NomeNetBIOS", If(NomeNetBIOSSulDatabase, String.Empty))
				SQLCommand.Parameters.AddWithValue("@SerialNumber", If(SerialNumberSulDatabase, String.Empty))
				SQLCommand.Parameters.AddWithValue("@SerialNumber2", If(SerialNumber2SulDatabase, String.Empty))
				SQLCommand.Parameters.AddWithValue("@Matricola", If(MatricolaSulDatabase, String.Empty))
				SQLCommand.Parameters.AddWithValue("@UUID", UUIDSulDatabase)
				SQLCommand.Parameters.AddWithValue("@IMEI", If(IMEISulDatabase, String.Empty))
				SQLCommand.Parameters.AddWithValue("@IMEI2", If(IMEI2SulDatabase, String.Empty))

				Try
					ReaderMyRecordset = SQLCommand.ExecuteReader
				Catch exc As Exception
					ErroreSQL = True
					MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
				End Try

				If ErroreSQL = False Then
					With ReaderMyRecordset
						'---- LEGGO IL RECORDSET RESTITUITO DALLA QUERY
						If .HasRows = True Then
							'---- OGGETTO TROVATO
							.Read()
							OggettoPresenteNelDatabase = True
							' Column order: 0 SIDHardware, 1 EreditaProprietarioDaPostazione, 2
							' SIDPostazioneProprietario, 3 SerialNumber, 4 SerialNumber2, 5
							' Matricola, 6 DominioWorkgroup, 7 NomeNetBIOS, 8 UUID, 9 IMEI, 10
							' IMEI2. The reads must follow the select list in QueryString, and
							' each column needs a non-NULL value for its typed getter.
							Indice = 0

							SIDHardwareSulDatabase = .GetGuid(Indice)
							Indice = Indice + 1
							EreditaProprietarioDaPostazioneSulDatabase = .GetBoolean(Indice)
							Indice = Indice + 1
							SIDPostazioneProprietarioSulDatabase = .GetGuid(Indice)
							Indice = Indice + 1
							' The stored value is trimmed and written back over the caller's
							' search key, so the caller sees the database spelling of the matched
							' record.
							SerialNumberSulDatabase = .GetString(Indice).Trim
							Indice = Indice + 1
							SerialNumber2SulDatabase = .GetString(Indice).Trim
							Indice = Indice + 1
							MatricolaSulDatabase = .GetString(Indice).Trim
							Indice = Indice + 1
							DominioWorkgroupSulDatabase = .GetString(Indice).Trim
							Indice = Indice + 1
							NomeNetBIOSSulDatabase = .GetString(Indice).Trim
							Indice = Indice + 1
							UUIDSulDatabase = .GetGuid(Indice)
							Indice = Indice + 1
							IMEISulDatabase = .GetString(Indice).Trim
							Indice = Indice + 1
							IMEI2SulDatabase = .GetString(Indice).Trim
						Else
							'---- OGGETTO NON TROVATO
							OggettoPresenteNelDatabase = False
							SIDHardwareSulDatabase = GUID_NULLO
							EreditaProprietarioDaPostazioneSulDatabase = True
							SIDPostazioneProprietarioSulDatabase = GUID_NULLO
							SerialNumberSulDatabase = ""
							SerialNumber2SulDatabase = ""
							MatricolaSulDatabase = ""
							DominioWorkgroupSulDatabase = ""
							NomeNetBIOSSulDatabase = ""
							UUIDSulDatabase = GUID_NULLO
							IMEISulDatabase = ""
							IMEI2SulDatabase = ""
						End If

						' The reader is closed before the connection below is closed.
						.Close()
					End With
				End If

				DatabaseConnection.Close()
			End If
		Else
			' No identifier was present, so no connection was made and the ByRef values keep what
			' the caller passed.
			OggettoPresenteNelDatabase = False
		End If

		' True only when the query ran and returned at least one row.
		Return OggettoPresenteNelDatabase
	End Function

End Class

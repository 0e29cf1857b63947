' Four SQL Server CLR scalar functions each return one attribute of the item a ticket is about,
' using the same two-step lookup on the in-process context connection. The first query reads the
' ticket's object type and object key from StoricoChiamate by the four-part ticket key. The object
' type then picks which item table (SEGruppiDiServiziServiziEnterprise, Postazioni or Hardware) a
' second query joins to StoricoChiamate. The functions differ only in the column that second query
' selects: SIDCopertura, SIDPriorità, SIDGruppoSupporto or SIDTipoGruppoSupporto1. Each call opens
' and closes its own connection and runs at most two readers, strictly one after the other.
Option Explicit On
Option Strict On
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server

Partial Public Class UserDefinedFunctions

	''' <summary>
	''' Returns the coverage (SIDCopertura) of the item a ticket concerns. The ticket is keyed by
	''' organization, ticket type, year and number. The result is GUID_NULLO when the ticket is
	''' missing, its object type is not handled below or the item row is missing; a failed query
	''' raises an error. DataAccessKind.Read is required for the context connection to be allowed
	''' to run queries.
	''' </summary>
	<SqlFunction(DataAccess:=DataAccessKind.Read)> _
	Public Shared Function FNTicketObjectTipoCopertura(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDTipoChiamata As SqlTypes.SqlGuid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32) As SqlTypes.SqlGuid
		'In this function, the following parameter objects are used to get the return value from procedure body
		'returnValue

		Dim returnValue As Guid = GUID_NULLO

		Dim cnContesto As SqlConnection
		Dim cmdLetturaSql As SqlCommand = Nothing
		Dim drLetturaSQL As SqlDataReader = Nothing
		' Holds the text of the first query and then, inside the chosen Case, the text of the
		' second query; each branch starts with "=" so nothing from the first query carries over.
		Dim strSQL As String = ""

		' Set when a query fails, just before the error is raised to the caller.
		Dim boErrore As Boolean = False
		' Starts at OGGETTO_PREDEFINITO_O_NESSUNO so that when no ticket row matches, no Case
		' below is taken and the second query never runs.
		Dim _TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
		Dim _SIDOggetto As Guid = GUID_NULLO

		' A context connection runs on the session of the statement that called the function
		' instead of logging in anew, so it only works when the code executes inside SQL Server;
		' it is opened before the Try, so the Finally runs only once Open has succeeded.
		cnContesto = New SqlConnection("context connection=true")
		cnContesto.Open()
		Try

		strSQL = "select TipoOggetto, SIDOggetto"
		strSQL &= " from StoricoChiamate"
		strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
		strSQL &= "   and SIDTipoChiamata = @SIDTipoChiamata"
		strSQL &= "   and AnnoRiferimento = @AnnoRiferimento"
		strSQL &= "   and NumeroChiamata = @NumeroChiamata"
		' The key is passed as bound parameters, not concatenated into strSQL, so the SQL text
		' stays the same for every ticket.
		cmdLetturaSql = New SqlCommand(strSQL, cnContesto)
		' AddWithValue takes the SQL type from each SqlTypes argument (SqlGuid as
		' uniqueidentifier, SqlInt16 as smallint, SqlInt32 as int); a null argument is sent as
		' NULL, and "= NULL" matches no row, so any null key part ends in GUID_NULLO.
		cmdLetturaSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
		cmdLetturaSql.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
		cmdLetturaSql.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
		cmdLetturaSql.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

		' Any exception is recorded in boErrore and raised to the caller.
		Try
			' The context connection allows only one open reader at a time, which is why this
			' reader must be closed before the second command is executed.
			drLetturaSQL = cmdLetturaSql.ExecuteReader
		Catch ex As Exception
			boErrore = True
			Throw
		End Try
		If boErrore = False Then
			With drLetturaSQL
				' Only the first row is used; the query has no ORDER BY, so if several rows shared
				' the key, which one comes first is not fixed.
				If .HasRows Then
					.Read()
					' GetByte needs TipoOggetto to arrive as tinyint and non-NULL, or it raises an
					' error; CType does not check the byte against the enum's members, so an
					' undefined value matches no Case below.
					_TipoOggetto = CType(drLetturaSQL.GetByte(0), TipoOggettoChiamata)
					' GetGuid raises an error on a NULL SIDOggetto, even for a type the Select
					' below does not handle.
					_SIDOggetto = drLetturaSQL.GetGuid(1)
				End If
				' Closing here frees the context connection's single reader slot before the Select
				' Case may open another reader.
				.Close()
			End With
			drLetturaSQL = Nothing

			' Only the three listed types lead to a second query; OGGETTO_PREDEFINITO_O_NESSUNO, a
			' missing ticket or any other value reach End Select with returnValue still
			' GUID_NULLO.
			Select Case _TipoOggetto
				Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
					strSQL = "Select SEGruppiDiServiziServiziEnterprise.SIDCopertura"
					strSQL &= " from StoricoChiamate"
					strSQL &= " inner join SEGruppiDiServiziServiziEnterprise"
					strSQL &= "   on StoricoChiamate.SIDOrganizzazione = SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione"
					' Matching on both organization and object key means an item of another
					' organization is never picked up, even if its key equals SIDOggetto.
					strSQL &= "   and StoricoChiamate.SIDOggetto = SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise"
					' The ticket key is filtered again here, so the join starts from the same
					' StoricoChiamate row the first query read.
					strSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					strSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					strSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
					' A new command has an empty parameter collection, so all four parameters are
					' added again with the same values.
					cmdLetturaSql = New SqlCommand(strSQL, cnContesto)
					cmdLetturaSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					cmdLetturaSql.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					cmdLetturaSql.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					cmdLetturaSql.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

					Try
						drLetturaSQL = cmdLetturaSql.ExecuteReader
					Catch ex As Exception
						boErrore = True
						Throw
					End Try
					If boErrore = True Then Exit Select

					With drLetturaSQL
						' Because of the inner join, a missing item row gives an empty result and
						' returnValue stays GUID_NULLO; for example, a SERVIZIO_ENTERPRISE ticket
						' whose SIDOggetto has no row in SEGruppiDiServiziServiziEnterprise for
						' that organization returns GUID_NULLO.
						If .HasRows Then
							.Read()
							' A NULL SIDCopertura on a found item raises an error in GetGuid
							' rather than giving GUID_NULLO.
							returnValue = drLetturaSQL.GetGuid(0)
						End If
						.Close()
					End With
					drLetturaSQL = Nothing

				' Same steps as the branch above, with the item found in Postazioni through
				' SIDPostazione.
				Case TipoOggettoChiamata.POSTAZIONE
					strSQL = "Select Postazioni.SIDCopertura"
					strSQL &= " from StoricoChiamate"
					strSQL &= " inner join Postazioni"
					strSQL &= "   on StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDOggetto = Postazioni.SIDPostazione"
					strSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					strSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					strSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
					cmdLetturaSql = New SqlCommand(strSQL, cnContesto)
					cmdLetturaSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					cmdLetturaSql.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					cmdLetturaSql.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					cmdLetturaSql.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

					Try
						drLetturaSQL = cmdLetturaSql.ExecuteReader
					Catch ex As Exception
						boErrore = True
						Throw
					End Try
					If boErrore = True Then Exit Select

					With drLetturaSQL
						If .HasRows Then
							.Read()
							returnValue = drLetturaSQL.GetGuid(0)
						End If
						.Close()
					End With
					drLetturaSQL = Nothing

				' Same steps again, with the item found in Hardware through SIDHardware.
				Case TipoOggettoChiamata.OGGETTO_HARDWARE
					strSQL = "Select Hardware.SIDCopertura"
					strSQL &= " from StoricoChiamate"
					strSQL &= " inner join Hardware"
					strSQL &= "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
					strSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					strSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					strSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
					cmdLetturaSql = New SqlCommand(strSQL, cnContesto)
					cmdLetturaSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					cmdLetturaSql.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					cmdLetturaSql.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					cmdLetturaSql.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

					Try
						drLetturaSQL = cmdLetturaSql.ExecuteReader
					Catch ex As Exception
						boErrore = True
						Throw
					End Try
					If boErrore = True Then Exit Select

					With drLetturaSQL
						If .HasRows Then
							.Read()
							returnValue = drLetturaSQL.GetGuid(0)
						End If
						.Close()
					End With
					drLetturaSQL = Nothing

			End Select

		End If

		Finally
			' Reached on every path, a raised error included.
			cnContesto.Close()
		End Try

		' Guid widens implicitly to SqlGuid, which Option Strict allows; the function thus returns
		' either GUID_NULLO or a key that was found, never SQL NULL.
		Return returnValue

	End Function

	''' <summary>
	''' Same steps and rules as FNTicketObjectTipoCopertura, but this returns SIDPriorità from the
	''' matched service, workstation or hardware row. The result is GUID_NULLO on a missing ticket,
	''' an unhandled type or a missing item; a failed query raises an error.
	''' </summary>
	<SqlFunction(DataAccess:=DataAccessKind.Read)> _
	Public Shared Function FNTicketObjectTipoPriorità(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDTipoChiamata As SqlTypes.SqlGuid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32) As SqlTypes.SqlGuid
		'In this function, the following parameter objects are used to get the return value from procedure body
		'returnValue

		Dim returnValue As Guid = GUID_NULLO

		Dim cnContesto As SqlConnection
		Dim cmdLetturaSql As SqlCommand = Nothing
		Dim drLetturaSQL As SqlDataReader = Nothing
		Dim strSQL As String = ""

		Dim boErrore As Boolean = False
		Dim _TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
		Dim _SIDOggetto As Guid = GUID_NULLO

		' Because the context connection shares the caller's session and transaction, both queries
		' see rows the calling batch has written but not yet committed.
		cnContesto = New SqlConnection("context connection=true")
		cnContesto.Open()
		Try

		' The first query reads only the object type and key; SIDPriorità itself is read by the
		' second query in the chosen branch.
		strSQL = "select TipoOggetto, SIDOggetto"
		strSQL &= " from StoricoChiamate"
		strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
		strSQL &= "   and SIDTipoChiamata = @SIDTipoChiamata"
		strSQL &= "   and AnnoRiferimento = @AnnoRiferimento"
		strSQL &= "   and NumeroChiamata = @NumeroChiamata"
		cmdLetturaSql = New SqlCommand(strSQL, cnContesto)
		cmdLetturaSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
		cmdLetturaSql.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
		cmdLetturaSql.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
		cmdLetturaSql.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

		Try
			' Only one reader may be open on the context connection, so this one is closed before
			' any branch executes its own command.
			drLetturaSQL = cmdLetturaSql.ExecuteReader
		Catch ex As Exception
			boErrore = True
			Throw
		End Try
		If boErrore = False Then
			With drLetturaSQL
				' With no matching ticket row, nothing is read and the type stays at its starting
				' value, so the Select below takes no branch.
				If .HasRows Then
					.Read()
					' A ticket row whose TipoOggetto byte equals
					' TipoOggettoChiamata.OGGETTO_HARDWARE leads to the Hardware branch; a byte
					' equal to none of the three handled members reaches End Select and the result
					' is GUID_NULLO.
					_TipoOggetto = CType(drLetturaSQL.GetByte(0), TipoOggettoChiamata)
					_SIDOggetto = drLetturaSQL.GetGuid(1)
				End If
				.Close()
			End With
			drLetturaSQL = Nothing

			Select Case _TipoOggetto
				Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
					' The column name holds a non-ASCII letter; the command text is sent to the
					' server as Unicode, so the name arrives unchanged and must match the column
					' exactly.
					strSQL = "Select SEGruppiDiServiziServiziEnterprise.SIDPriorità"
					strSQL &= " from StoricoChiamate"
					strSQL &= " inner join SEGruppiDiServiziServiziEnterprise"
					strSQL &= "   on StoricoChiamate.SIDOrganizzazione = SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDOggetto = SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise"
					strSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					strSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					strSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
					' Each branch builds its own command with the same four parameter values as
					' the first query.
					cmdLetturaSql = New SqlCommand(strSQL, cnContesto)
					cmdLetturaSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					cmdLetturaSql.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					cmdLetturaSql.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					cmdLetturaSql.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

					Try
						drLetturaSQL = cmdLetturaSql.ExecuteReader
					Catch ex As Exception
						boErrore = True
						Throw
					End Try
					If boErrore = True Then Exit Select

					With drLetturaSQL
						If .HasRows Then
							.Read()
							' GetGuid needs SIDPriorità to be uniqueidentifier and non-NULL; a
							' NULL here raises an error instead of giving GUID_NULLO.
							returnValue = drLetturaSQL.GetGuid(0)
						End If
						.Close()
					End With
					drLetturaSQL = Nothing

				' Same steps as the SERVIZIO_ENTERPRISE branch, with Postazioni matched through
				' SIDPostazione.
				Case TipoOggettoChiamata.POSTAZIONE
					strSQL = "Select Postazioni.SIDPriorità"
					strSQL &= " from StoricoChiamate"
					strSQL &= " inner join Postazioni"
					strSQL &= "   on StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDOggetto = Postazioni.SIDPostazione"
					strSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					strSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					strSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
					cmdLetturaSql = New SqlCommand(strSQL, cnContesto)
					cmdLetturaSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					cmdLetturaSql.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					cmdLetturaSql.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					cmdLetturaSql.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

					Try
						drLetturaSQL = cmdLetturaSql.ExecuteReader
					Catch ex As Exception
						boErrore = True
						Throw
					End Try
					If boErrore = True Then Exit Select

					With drLetturaSQL
						If .HasRows Then
							.Read()
							returnValue = drLetturaSQL.GetGuid(0)
						End If
						.Close()
					End With
					drLetturaSQL = Nothing

				' Same steps, with Hardware matched through SIDHardware.
				Case TipoOggettoChiamata.OGGETTO_HARDWARE
					strSQL = "Select Hardware.SIDPriorità"
					strSQL &= " from StoricoChiamate"
					strSQL &= " inner join Hardware"
					strSQL &= "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
					strSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					strSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					strSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
					cmdLetturaSql = New SqlCommand(strSQL, cnContesto)
					cmdLetturaSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					cmdLetturaSql.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					cmdLetturaSql.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					cmdLetturaSql.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

					Try
						drLetturaSQL = cmdLetturaSql.ExecuteReader
					Catch ex As Exception
						boErrore = True
						Throw
					End Try
					If boErrore = True Then Exit Select

					With drLetturaSQL
						If .HasRows Then
							.Read()
							returnValue = drLetturaSQL.GetGuid(0)
						End If
						.Close()
					End With
					drLetturaSQL = Nothing

			End Select

		End If

		Finally
			' Closing the context connection ends its use within this call only; the caller's own
			' connection stays open.
			cnContesto.Close()
		End Try

		' At most one branch has set returnValue; every other path keeps the GUID_NULLO it started
		' with.
		Return returnValue

	End Function

	''' <summary>
	''' Same steps and rules as FNTicketObjectTipoCopertura, but this returns SIDGruppoSupporto.
	''' Empty results give GUID_NULLO; a failed query raises an error.
	''' </summary>
	<SqlFunction(DataAccess:=DataAccessKind.Read)> _
	Public Shared Function FNTicketObjectGruppoSupporto(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDTipoChiamata As SqlTypes.SqlGuid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32) As SqlTypes.SqlGuid
		'In this function, the following parameter objects are used to get the return value from procedure body
		'returnValue

		Dim returnValue As Guid = GUID_NULLO

		Dim cnContesto As SqlConnection
		Dim cmdLetturaSql As SqlCommand = Nothing
		Dim drLetturaSQL As SqlDataReader = Nothing
		Dim strSQL As String = ""

		Dim boErrore As Boolean = False
		Dim _TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
		Dim _SIDOggetto As Guid = GUID_NULLO

		' No state is kept between calls, so a query that calls this function once per row runs up
		' to two lookups for every row.
		cnContesto = New SqlConnection("context connection=true")
		cnContesto.Open()
		Try

		' The ticket key is the tuple of organization, ticket type, year and number; all four must
		' match for the row to be found.
		strSQL = "select TipoOggetto, SIDOggetto"
		strSQL &= " from StoricoChiamate"
		strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
		strSQL &= "   and SIDTipoChiamata = @SIDTipoChiamata"
		strSQL &= "   and AnnoRiferimento = @AnnoRiferimento"
		strSQL &= "   and NumeroChiamata = @NumeroChiamata"
		cmdLetturaSql = New SqlCommand(strSQL, cnContesto)
		cmdLetturaSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
		cmdLetturaSql.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
		cmdLetturaSql.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
		cmdLetturaSql.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

		Try
			' Closing this reader before the branch executes its command is required because the
			' context connection holds only one open reader.
			drLetturaSQL = cmdLetturaSql.ExecuteReader
		Catch ex As Exception
			boErrore = True
			Throw
		End Try
		If boErrore = False Then
			With drLetturaSQL
				If .HasRows Then
					.Read()
					' The byte is turned into TipoOggettoChiamata without a range check; only
					' SERVIZIO_ENTERPRISE, POSTAZIONE and OGGETTO_HARDWARE lead to a second query.
					_TipoOggetto = CType(drLetturaSQL.GetByte(0), TipoOggettoChiamata)
					_SIDOggetto = drLetturaSQL.GetGuid(1)
				End If
				.Close()
			End With
			drLetturaSQL = Nothing

			' Anything not listed, including the starting OGGETTO_PREDEFINITO_O_NESSUNO, skips the
			' second query and the result stays GUID_NULLO.
			Select Case _TipoOggetto
				Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
					' The second query selects from StoricoChiamate joined to the item table, so
					' it finds the item from the ticket key again rather than from a value passed
					' in.
					strSQL = "Select SEGruppiDiServiziServiziEnterprise.SIDGruppoSupporto"
					strSQL &= " from StoricoChiamate"
					strSQL &= " inner join SEGruppiDiServiziServiziEnterprise"
					strSQL &= "   on StoricoChiamate.SIDOrganizzazione = SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDOggetto = SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise"
					strSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					strSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					strSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
					cmdLetturaSql = New SqlCommand(strSQL, cnContesto)
					cmdLetturaSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					cmdLetturaSql.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					cmdLetturaSql.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					cmdLetturaSql.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

					Try
						drLetturaSQL = cmdLetturaSql.ExecuteReader
					Catch ex As Exception
						boErrore = True
						Throw
					End Try
					If boErrore = True Then Exit Select

					With drLetturaSQL
						' An empty result, as when the service row is missing for that
						' organization, leaves returnValue at GUID_NULLO; a NULL SIDGruppoSupporto
						' raises an error in GetGuid.
						If .HasRows Then
							.Read()
							returnValue = drLetturaSQL.GetGuid(0)
						End If
						.Close()
					End With
					drLetturaSQL = Nothing

				Case TipoOggettoChiamata.POSTAZIONE
					' Same steps as the branch above, with Postazioni matched through
					' SIDPostazione.
					strSQL = "Select Postazioni.SIDGruppoSupporto"
					strSQL &= " from StoricoChiamate"
					strSQL &= " inner join Postazioni"
					strSQL &= "   on StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDOggetto = Postazioni.SIDPostazione"
					strSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					strSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					strSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
					cmdLetturaSql = New SqlCommand(strSQL, cnContesto)
					cmdLetturaSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					cmdLetturaSql.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					cmdLetturaSql.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					cmdLetturaSql.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

					Try
						drLetturaSQL = cmdLetturaSql.ExecuteReader
					Catch ex As Exception
						boErrore = True
						Throw
					End Try
					If boErrore = True Then Exit Select

					With drLetturaSQL
						If .HasRows Then
							.Read()
							returnValue = drLetturaSQL.GetGuid(0)
						End If
						.Close()
					End With
					drLetturaSQL = Nothing

				Case TipoOggettoChiamata.OGGETTO_HARDWARE
					' Same steps, with Hardware matched through SIDHardware.
					strSQL = "Select Hardware.SIDGruppoSupporto"
					strSQL &= " from StoricoChiamate"
					strSQL &= " inner join Hardware"
					strSQL &= "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
					strSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					strSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					strSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
					cmdLetturaSql = New SqlCommand(strSQL, cnContesto)
					cmdLetturaSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					cmdLetturaSql.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					cmdLetturaSql.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					cmdLetturaSql.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

					Try
						drLetturaSQL = cmdLetturaSql.ExecuteReader
					Catch ex As Exception
						boErrore = True
						Throw
					End Try
					If boErrore = True Then Exit Select

					With drLetturaSQL
						If .HasRows Then
							.Read()
							returnValue = drLetturaSQL.GetGuid(0)
						End If
						.Close()
					End With
					drLetturaSQL = Nothing

			End Select

		End If

		Finally
			' Runs on the normal path and when an error from either query is being raised, so the
			' connection is closed either way.
			cnContesto.Close()
		End Try

		' The Guid is widened to SqlGuid, so a caller never receives SQL NULL from this function.
		Return returnValue

	End Function

	''' <summary>
	''' Same steps and rules as FNTicketObjectTipoCopertura, but this returns the
	''' SIDTipoGruppoSupporto1 column of the matched item. Empty results give GUID_NULLO; a failed
	''' query raises an error.
	''' </summary>
	<SqlFunction(DataAccess:=DataAccessKind.Read)> _
	Public Shared Function FNTicketObjectTipoGruppoSupporto1(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDTipoChiamata As SqlTypes.SqlGuid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32) As SqlTypes.SqlGuid
		'In this function, the following parameter objects are used to get the return value from procedure body
		'returnValue

		Dim returnValue As Guid = GUID_NULLO

		Dim cnContesto As SqlConnection
		Dim cmdLetturaSql As SqlCommand = Nothing
		Dim drLetturaSQL As SqlDataReader = Nothing
		Dim strSQL As String = ""

		Dim boErrore As Boolean = False
		Dim _TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
		Dim _SIDOggetto As Guid = GUID_NULLO

		' Each call opens its own context connection; it runs inside the caller's session, so no
		' login or connection string details are needed.
		cnContesto = New SqlConnection("context connection=true")
		cnContesto.Open()
		Try

		' Reads the object type and key of the ticket; SIDTipoGruppoSupporto1 itself is read only
		' by the second query.
		strSQL = "select TipoOggetto, SIDOggetto"
		strSQL &= " from StoricoChiamate"
		strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
		strSQL &= "   and SIDTipoChiamata = @SIDTipoChiamata"
		strSQL &= "   and AnnoRiferimento = @AnnoRiferimento"
		strSQL &= "   and NumeroChiamata = @NumeroChiamata"
		cmdLetturaSql = New SqlCommand(strSQL, cnContesto)
		cmdLetturaSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
		' A null SqlGuid argument is sent as NULL and matches no row, so the result is GUID_NULLO
		' without any error.
		cmdLetturaSql.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
		cmdLetturaSql.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
		cmdLetturaSql.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

		Try
			' This reader must be closed before another command executes on the context
			' connection, which allows only one open reader.
			drLetturaSQL = cmdLetturaSql.ExecuteReader
		Catch ex As Exception
			boErrore = True
			Throw
		End Try
		If boErrore = False Then
			With drLetturaSQL
				If .HasRows Then
					.Read()
					' TipoOggetto must come back as a non-NULL tinyint for GetByte; CType keeps
					' any byte value, even one with no enum member.
					_TipoOggetto = CType(drLetturaSQL.GetByte(0), TipoOggettoChiamata)
					_SIDOggetto = drLetturaSQL.GetGuid(1)
				End If
				.Close()
			End With
			drLetturaSQL = Nothing

			' Example: with TipoOggetto equal to POSTAZIONE and SIDOggetto matching a Postazioni
			' row of the same organization, the result is that row's SIDTipoGruppoSupporto1; if
			' that row is gone, the inner join gives no rows and GUID_NULLO is returned.
			Select Case _TipoOggetto
				Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
					' Only this selected column differs from the matching branches of the other
					' three functions; the join and filters are identical.
					strSQL = "Select SEGruppiDiServiziServiziEnterprise.SIDTipoGruppoSupporto1"
					strSQL &= " from StoricoChiamate"
					strSQL &= " inner join SEGruppiDiServiziServiziEnterprise"
					strSQL &= "   on StoricoChiamate.SIDOrganizzazione = SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDOggetto = SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise"
					strSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					strSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					strSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
					cmdLetturaSql = New SqlCommand(strSQL, cnContesto)
					cmdLetturaSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					cmdLetturaSql.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					cmdLetturaSql.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					cmdLetturaSql.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

					Try
						drLetturaSQL = cmdLetturaSql.ExecuteReader
					Catch ex As Exception
						boErrore = True
						Throw
					End Try
					If boErrore = True Then Exit Select

					With drLetturaSQL
						' Only the first row is read; a NULL SIDTipoGruppoSupporto1 raises an
						' error in GetGuid rather than giving GUID_NULLO.
						If .HasRows Then
							.Read()
							returnValue = drLetturaSQL.GetGuid(0)
						End If
						.Close()
					End With
					drLetturaSQL = Nothing

				' Same steps as the SERVIZIO_ENTERPRISE branch, with Postazioni matched through
				' SIDPostazione.
				Case TipoOggettoChiamata.POSTAZIONE
					strSQL = "Select Postazioni.SIDTipoGruppoSupporto1"
					strSQL &= " from StoricoChiamate"
					strSQL &= " inner join Postazioni"
					strSQL &= "   on StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDOggetto = Postazioni.SIDPostazione"
					strSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					strSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					strSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
					cmdLetturaSql = New SqlCommand(strSQL, cnContesto)
					cmdLetturaSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					cmdLetturaSql.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					cmdLetturaSql.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					cmdLetturaSql.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

					Try
						drLetturaSQL = cmdLetturaSql.ExecuteReader
					Catch ex As Exception
						boErrore = True
						Throw
					End Try
					If boErrore = True Then Exit Select

					With drLetturaSQL
						If .HasRows Then
							.Read()
							returnValue = drLetturaSQL.GetGuid(0)
						End If
						.Close()
					End With
					drLetturaSQL = Nothing

				' Same steps, with Hardware matched through SIDHardware.
				Case TipoOggettoChiamata.OGGETTO_HARDWARE
					strSQL = "Select Hardware.SIDTipoGruppoSupporto1"
					strSQL &= " from StoricoChiamate"
					strSQL &= " inner join Hardware"
					strSQL &= "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
					strSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					strSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					strSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					strSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
					cmdLetturaSql = New SqlCommand(strSQL, cnContesto)
					cmdLetturaSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					cmdLetturaSql.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					cmdLetturaSql.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					cmdLetturaSql.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

					Try
						drLetturaSQL = cmdLetturaSql.ExecuteReader
					Catch ex As Exception
						boErrore = True
						Throw
					End Try
					If boErrore = True Then Exit Select

					With drLetturaSQL
						If .HasRows Then
							.Read()
							returnValue = drLetturaSQL.GetGuid(0)
						End If
						.Close()
					End With
					drLetturaSQL = Nothing

			End Select

		End If

		Finally
			' Reached on every path once the connection is open, including while an error from
			' either query is being raised.
			cnContesto.Close()
		End Try

		' Returns GUID_NULLO unless one branch found its item row; the implicit widening to
		' SqlGuid never produces SQL NULL.
		Return returnValue

	End Function

End Class

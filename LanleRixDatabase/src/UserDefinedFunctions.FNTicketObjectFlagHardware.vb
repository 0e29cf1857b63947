' Six SQL CLR scalar functions, each looking up one GUID attribute of the object a ticket points
' to. Every function first reads TipoOggetto and SIDOggetto from the StoricoChiamate row matched
' by organization, ticket type, year and number. Then, for the object types it supports, it runs a
' second query that joins that ticket row to the object's table and reads one column. The
' functions share no state: each opens its own context connection, closes the first reader before
' issuing the second command, and closes the connection in a Finally block. Every case that finds
' nothing yields GUID_NULLO.
Imports Microsoft.SqlServer.Server
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes


Partial Public Class UserDefinedFunctions

#Region "Funzioni Ambito"

	''' <summary>
	''' Returns SIDCentroSubSubCosto of the object the ticket refers to. The source table is chosen
	''' by the ticket's TipoOggetto: enterprise-service group, workstation or hardware. The result
	''' is GUID_NULLO, never SQL NULL, when the ticket is missing, its type has no branch or the
	''' object row is missing; a failed query raises an error. DataAccessKind.Read is required so
	''' the function may query through the context connection.
	''' </summary>
	<SqlFunction(DataAccess:=DataAccessKind.Read)> _
	Public Shared Function FNTicketObjectCentroSubSubCosto( _
			ByVal SIDOrganizzazione As SqlGuid, _
			ByVal SIDTipoChiamata As Guid, _
			ByVal AnnoRiferimento As SqlInt16, _
			ByVal NumeroChiamata As SqlInt32 _
	) As SqlGuid

		Dim Cmd As SqlCommand = Nothing
		Dim Connection As SqlConnection
		Dim Reader As SqlDataReader = Nothing
		Dim SQL As String = ""
		Dim TrovatoErrore As Boolean = False
		' Risultato starts at GUID_NULLO, so every path that finds no row, or whose type has no
		' query, returns that value unchanged.
		Dim Risultato As Guid = GUID_NULLO
		' TipoOggetto keeps this default when no ticket row is found; no Case handles it, so
		' control falls through the Select without a second query.
		Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
		Dim SIDOggetto As Guid = GUID_NULLO

		' The context connection runs inside the caller's session and transaction, and it allows
		' only one open reader at a time.
		Connection = New SqlConnection("context connection=true")
		Connection.Open()
		' This Try pairs with the Finally below, so the connection is closed even when a query
		' error is rethrown.
		Try

		' Tipo Oggetto Storico Chiamate
		SQL = "select TipoOggetto, SIDOggetto"
		SQL += " from StoricoChiamate"
		SQL += " where SIDOrganizzazione = @SIDOrganizzazione"
		SQL += "   and SIDTipoChiamata = @SIDTipoChiamata"
		SQL += "   and AnnoRiferimento = @AnnoRiferimento"
		SQL += "   and NumeroChiamata = @NumeroChiamata"

		' The four values form the ticket key and are bound again for the second query. A SqlTypes
		' argument holding Null is sent as SQL NULL, which matches no row under the usual
		' ANSI_NULLS setting, so the result is GUID_NULLO.
		Cmd = New SqlCommand(SQL, Connection)
		Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
		Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
		Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
		Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
		' A failed query sets TrovatoErrore and is raised to the caller.
		Try
			Reader = Cmd.ExecuteReader()
		Catch ex As Exception
			TrovatoErrore = True
			Throw
		End Try

		If Not TrovatoErrore Then
			With Reader
				' Only the first row is read; if the key matched several rows, the rest are
				' ignored. With no row, TipoOggetto and SIDOggetto keep their defaults.
				If .HasRows Then
					.Read()

					' TipoOggetto must be stored as a tinyint for GetByte to succeed. The byte is
					' cast straight to TipoOggettoChiamata, so a value with no matching Case
					' leaves the result at GUID_NULLO.
					TipoOggetto = CType(.GetByte(0), TipoOggettoChiamata)
					SIDOggetto = .GetGuid(1)

				End If

				' The reader must be closed before the next command runs, because the context
				' connection cannot hold a second open reader.
				.Close()
			End With

			' Each supported type reads SIDCentroSubSubCosto from its own table. For example, a
			' ticket of type POSTAZIONE takes the Postazioni branch, and a type not listed here
			' returns GUID_NULLO.
			Select Case TipoOggetto
				Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
					SQL = "Select SEGruppiDiServiziServiziEnterprise.SIDCentroSubSubCosto"
					SQL += " from StoricoChiamate"
					SQL += " inner join SEGruppiDiServiziServiziEnterprise"
					' The join matches on organization as well as object id, so an object row of
					' another organization never supplies the value; when no row joins, HasRows is
					' false and the result stays GUID_NULLO.
					SQL += "   on StoricoChiamate.SIDOrganizzazione = SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione"
					SQL += "   and StoricoChiamate.SIDOggetto = SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise"
					SQL += " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					SQL += "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					SQL += "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					SQL += "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

					' A new command replaces the first one on the same connection; the ticket key
					' is bound again because this query re-reads the ticket row and joins from
					' there.
					Cmd = New SqlCommand(SQL, Connection)
					Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
					Try
						Reader = Cmd.ExecuteReader()

					Catch ex As Exception
						TrovatoErrore = True
						Throw
					End Try

					If Not TrovatoErrore Then
						With Reader
							If .HasRows Then
								.Read()

								' A row whose column is SQL NULL makes GetGuid raise an error, so
								' a found object must carry a value in this column.
								Risultato = .GetGuid(0)

							End If

							.Close()
						End With
					End If

				' Workstation branch: same shape as the previous one, with Postazioni joined on
				' SIDPostazione.
				Case TipoOggettoChiamata.POSTAZIONE

					SQL = "Select Postazioni.SIDCentroSubSubCosto"
					SQL += " from StoricoChiamate"
					SQL += " inner join Postazioni"
					SQL += "   on StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
					SQL += "   and StoricoChiamate.SIDOggetto = Postazioni.SIDPostazione"
					SQL += " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					SQL += "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					SQL += "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					SQL += "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

					Cmd = New SqlCommand(SQL, Connection)
					Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
					Try
						Reader = Cmd.ExecuteReader()

					Catch ex As Exception
						TrovatoErrore = True
						Throw
					End Try

					If Not TrovatoErrore Then
						With Reader
							If .HasRows Then
								.Read()

								Risultato = .GetGuid(0)

							End If

							.Close()
						End With
					End If

				' Hardware branch, joined on SIDHardware. For example, a hardware ticket whose
				' Hardware row is absent joins nothing and returns GUID_NULLO.
				Case TipoOggettoChiamata.OGGETTO_HARDWARE

					SQL = "Select Hardware.SIDCentroSubSubCosto"
					SQL += " from StoricoChiamate"
					SQL += " inner join Hardware"
					SQL += "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
					SQL += "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
					SQL += " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					SQL += "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					SQL += "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					SQL += "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

					Cmd = New SqlCommand(SQL, Connection)
					Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
					Try
						Reader = Cmd.ExecuteReader()

					Catch ex As Exception
						TrovatoErrore = True
						Throw
					End Try

					If Not TrovatoErrore Then
						With Reader
							If .HasRows Then
								.Read()

								Risultato = .GetGuid(0)

							End If

							.Close()
						End With
					End If

			End Select
		End If

		Finally
			' Runs on success and on a rethrown error alike, releasing the context connection
			' before control leaves the function.
			Connection.Close()
		End Try

		' Guid is a value type, so widening it to SqlGuid here cannot produce SqlGuid.Null.
		Return CType(Risultato, SqlGuid)
	End Function

	''' <summary>
	''' Returns Hardware.SIDFlag1Hardware for the object of the ticket given by the four key values.
	''' It returns GUID_NULLO when the ticket is missing, is not a hardware ticket, or its Hardware
	''' row is missing; query errors propagate. It follows the same two-step lookup as
	''' FNTicketObjectCentroSubSubCosto.
	''' </summary>
	<SqlFunction(DataAccess:=DataAccessKind.Read)> _
	Public Shared Function FNTicketObjectFlag1Hardware( _
			ByVal SIDOrganizzazione As SqlGuid, _
			ByVal SIDTipoChiamata As Guid, _
			ByVal AnnoRiferimento As SqlInt16, _
			ByVal NumeroChiamata As SqlInt32 _
	) As SqlGuid

		Dim Cmd As SqlCommand = Nothing
		Dim Connection As SqlConnection
		Dim Reader As SqlDataReader = Nothing
		Dim SQL As String = ""
		Dim TrovatoErrore As Boolean = False
		Dim Risultato As Guid = GUID_NULLO
		Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
		Dim SIDOggetto As Guid = GUID_NULLO

		' Each call opens its own context connection; none is shared between the functions.
		Connection = New SqlConnection("context connection=true")
		Connection.Open()
		Try

		' Tipo Oggetto Storico Chiamate
		SQL = "select TipoOggetto, SIDOggetto"
		SQL += " from StoricoChiamate"
		SQL += " where SIDOrganizzazione = @SIDOrganizzazione"
		SQL += "   and SIDTipoChiamata = @SIDTipoChiamata"
		SQL += "   and AnnoRiferimento = @AnnoRiferimento"
		SQL += "   and NumeroChiamata = @NumeroChiamata"

		Cmd = New SqlCommand(SQL, Connection)
		Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
		Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
		Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
		Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
		Try
			Reader = Cmd.ExecuteReader()
		Catch ex As Exception
			TrovatoErrore = True
			Throw
		End Try

		If Not TrovatoErrore Then
			With Reader
				If .HasRows Then
					.Read()

					' The type read here only chooses the branch below.
					TipoOggetto = CType(.GetByte(0), TipoOggettoChiamata)
					SIDOggetto = .GetGuid(1)

				End If

				.Close()
			End With

			' Only OGGETTO_HARDWARE runs a query, and the enterprise-service and workstation cases
			' set GUID_NULLO explicitly. Any other value, including the default when no ticket row
			' exists, matches no Case and leaves the initial GUID_NULLO.
			Select Case TipoOggetto
				Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
					Risultato = GUID_NULLO

				Case TipoOggettoChiamata.POSTAZIONE
					Risultato = GUID_NULLO

				Case TipoOggettoChiamata.OGGETTO_HARDWARE

					' The join on both organization and SIDHardware ties the flag to hardware of
					' the ticket's own organization.
					SQL = "Select Hardware.SIDFlag1Hardware"
					SQL += " from StoricoChiamate"
					SQL += " inner join Hardware"
					SQL += "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
					SQL += "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
					SQL += " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					SQL += "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					SQL += "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					SQL += "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

					Cmd = New SqlCommand(SQL, Connection)
					Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
					Try
						Reader = Cmd.ExecuteReader()

					Catch ex As Exception
						TrovatoErrore = True
						Throw
					End Try

					If Not TrovatoErrore Then
						With Reader
							If .HasRows Then
								.Read()

								' SIDFlag1Hardware must be non-NULL on a found row, since GetGuid
								' raises an error on SQL NULL.
								Risultato = .GetGuid(0)

							End If

							.Close()
						End With
					End If

			End Select
		End If

		Finally
			' Closes the connection whether the lookup returned or raised.
			Connection.Close()
		End Try

		Return CType(Risultato, SqlGuid)
	End Function

	''' <summary>
	''' Same lookup as FNTicketObjectFlag1Hardware, reading SIDFlag2Hardware instead; only hardware
	''' tickets can yield a value other than GUID_NULLO.
	''' </summary>
	<SqlFunction(DataAccess:=DataAccessKind.Read)> _
	Public Shared Function FNTicketObjectFlag2Hardware( _
			ByVal SIDOrganizzazione As SqlGuid, _
			ByVal SIDTipoChiamata As Guid, _
			ByVal AnnoRiferimento As SqlInt16, _
			ByVal NumeroChiamata As SqlInt32 _
	) As SqlGuid

		Dim Cmd As SqlCommand = Nothing
		Dim Connection As SqlConnection
		Dim Reader As SqlDataReader = Nothing
		Dim SQL As String = ""
		Dim TrovatoErrore As Boolean = False
		Dim Risultato As Guid = GUID_NULLO
		Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
		Dim SIDOggetto As Guid = GUID_NULLO

		Connection = New SqlConnection("context connection=true")
		Connection.Open()
		Try

		' Tipo Oggetto Storico Chiamate
		SQL = "select TipoOggetto, SIDOggetto"
		SQL += " from StoricoChiamate"
		SQL += " where SIDOrganizzazione = @SIDOrganizzazione"
		SQL += "   and SIDTipoChiamata = @SIDTipoChiamata"
		SQL += "   and AnnoRiferimento = @AnnoRiferimento"
		SQL += "   and NumeroChiamata = @NumeroChiamata"

		Cmd = New SqlCommand(SQL, Connection)
		Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
		Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
		Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
		Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
		Try
			Reader = Cmd.ExecuteReader()
		Catch ex As Exception
			TrovatoErrore = True
			Throw
		End Try

		If Not TrovatoErrore Then
			With Reader
				If .HasRows Then
					.Read()

					TipoOggetto = CType(.GetByte(0), TipoOggettoChiamata)
					SIDOggetto = .GetGuid(1)

				End If

				' Closed before the Select so the hardware query can open its own reader on the
				' context connection.
				.Close()
			End With

			' Example: a workstation ticket reaches the POSTAZIONE case and returns GUID_NULLO
			' without a second query.
			Select Case TipoOggetto
				Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
					Risultato = GUID_NULLO

				Case TipoOggettoChiamata.POSTAZIONE
					Risultato = GUID_NULLO

				Case TipoOggettoChiamata.OGGETTO_HARDWARE

					' Only the selected column differs from the Flag1 variant; the join and key
					' filter are the same.
					SQL = "Select Hardware.SIDFlag2Hardware"
					SQL += " from StoricoChiamate"
					SQL += " inner join Hardware"
					SQL += "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
					SQL += "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
					SQL += " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					SQL += "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					SQL += "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					SQL += "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

					Cmd = New SqlCommand(SQL, Connection)
					Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
					Try
						Reader = Cmd.ExecuteReader()

					Catch ex As Exception
						TrovatoErrore = True
						Throw
					End Try

					If Not TrovatoErrore Then
						With Reader
							If .HasRows Then
								.Read()

								Risultato = .GetGuid(0)

							End If

							.Close()
						End With
					End If

			End Select
		End If

		Finally
			' Closed in Finally so a rethrown query error does not leave the context connection
			' open.
			Connection.Close()
		End Try

		Return CType(Risultato, SqlGuid)
	End Function

	''' <summary>
	''' Same lookup as the other hardware flag functions, reading SIDFlag3Hardware; non-hardware
	''' tickets give GUID_NULLO.
	''' </summary>
	<SqlFunction(DataAccess:=DataAccessKind.Read)> _
	Public Shared Function FNTicketObjectFlag3Hardware( _
			ByVal SIDOrganizzazione As SqlGuid, _
			ByVal SIDTipoChiamata As Guid, _
			ByVal AnnoRiferimento As SqlInt16, _
			ByVal NumeroChiamata As SqlInt32 _
	) As SqlGuid

		Dim Cmd As SqlCommand = Nothing
		Dim Connection As SqlConnection
		Dim Reader As SqlDataReader = Nothing
		Dim SQL As String = ""
		Dim TrovatoErrore As Boolean = False
		Dim Risultato As Guid = GUID_NULLO
		Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
		Dim SIDOggetto As Guid = GUID_NULLO

		Connection = New SqlConnection("context connection=true")
		Connection.Open()
		Try

		' Tipo Oggetto Storico Chiamate
		SQL = "select TipoOggetto, SIDOggetto"
		SQL += " from StoricoChiamate"
		SQL += " where SIDOrganizzazione = @SIDOrganizzazione"
		SQL += "   and SIDTipoChiamata = @SIDTipoChiamata"
		SQL += "   and AnnoRiferimento = @AnnoRiferimento"
		SQL += "   and NumeroChiamata = @NumeroChiamata"

		Cmd = New SqlCommand(SQL, Connection)
		Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
		Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
		Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
		Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
		Try
			Reader = Cmd.ExecuteReader()
		Catch ex As Exception
			TrovatoErrore = True
			Throw
		End Try

		If Not TrovatoErrore Then
			With Reader
				If .HasRows Then
					.Read()

					TipoOggetto = CType(.GetByte(0), TipoOggettoChiamata)
					SIDOggetto = .GetGuid(1)

				End If

				' Closing here is required before the hardware query issues a new reader.
				.Close()
			End With

			Select Case TipoOggetto
				Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
					Risultato = GUID_NULLO

				Case TipoOggettoChiamata.POSTAZIONE
					Risultato = GUID_NULLO

				Case TipoOggettoChiamata.OGGETTO_HARDWARE
					' As in the Flag1 and Flag2 variants, the inner join returns no row when the
					' Hardware record is absent, leaving GUID_NULLO.
					SQL = "Select Hardware.SIDFlag3Hardware"
					SQL += " from StoricoChiamate"
					SQL += " inner join Hardware"
					SQL += "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
					SQL += "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
					SQL += " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					SQL += "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					SQL += "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					SQL += "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

					Cmd = New SqlCommand(SQL, Connection)
					Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
					Try
						Reader = Cmd.ExecuteReader()

					Catch ex As Exception
						TrovatoErrore = True
						Throw
					End Try

					If Not TrovatoErrore Then
						With Reader
							If .HasRows Then
								.Read()

								' A NULL SIDFlag3Hardware on the joined row makes GetGuid raise an
								' error rather than return GUID_NULLO.
								Risultato = .GetGuid(0)

							End If

							.Close()
						End With
					End If

			End Select
		End If

		Finally
			Connection.Close()
		End Try

		' Widening Guid to SqlGuid, so the caller gets either the flag or GUID_NULLO.
		Return CType(Risultato, SqlGuid)
	End Function

	''' <summary>
	''' Returns Postazioni.SIDFlag1Postazione for a workstation ticket. It returns GUID_NULLO for a
	''' missing ticket, a missing workstation row or any other object type; query errors propagate.
	''' It mirrors the hardware flag functions, with only the POSTAZIONE case querying.
	''' </summary>
	<SqlFunction(DataAccess:=DataAccessKind.Read)> _
	Public Shared Function FNTicketObjectFlag1Postazione( _
			ByVal SIDOrganizzazione As SqlGuid, _
			ByVal SIDTipoChiamata As Guid, _
			ByVal AnnoRiferimento As SqlInt16, _
			ByVal NumeroChiamata As SqlInt32 _
	) As SqlGuid

		Dim Cmd As SqlCommand = Nothing
		Dim Connection As SqlConnection
		Dim Reader As SqlDataReader = Nothing
		Dim SQL As String = ""
		Dim TrovatoErrore As Boolean = False
		Dim Risultato As Guid = GUID_NULLO
		Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
		Dim SIDOggetto As Guid = GUID_NULLO

		Connection = New SqlConnection("context connection=true")
		Connection.Open()
		Try

		' Tipo Oggetto Storico Chiamate
		SQL = "select TipoOggetto, SIDOggetto"
		SQL += " from StoricoChiamate"
		SQL += " where SIDOrganizzazione = @SIDOrganizzazione"
		SQL += "   and SIDTipoChiamata = @SIDTipoChiamata"
		SQL += "   and AnnoRiferimento = @AnnoRiferimento"
		SQL += "   and NumeroChiamata = @NumeroChiamata"

		Cmd = New SqlCommand(SQL, Connection)
		Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
		Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
		Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
		Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
		Try
			Reader = Cmd.ExecuteReader()
		Catch ex As Exception
			TrovatoErrore = True
			Throw
		End Try

		If Not TrovatoErrore Then
			With Reader
				If .HasRows Then
					.Read()

					TipoOggetto = CType(.GetByte(0), TipoOggettoChiamata)
					SIDOggetto = .GetGuid(1)

				End If

				.Close()
			End With

			' Here the enterprise-service and hardware cases return GUID_NULLO, and only
			' POSTAZIONE reaches Postazioni.
			Select Case TipoOggetto
				Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
					Risultato = GUID_NULLO

				Case TipoOggettoChiamata.POSTAZIONE

					SQL = "Select Postazioni.SIDFlag1Postazione"
					SQL += " from StoricoChiamate"
					SQL += " inner join Postazioni"
					SQL += "   on StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
					' Matching on SIDPostazione together with organization restricts the value to
					' the workstation recorded on the ticket in the same organization.
					SQL += "   and StoricoChiamate.SIDOggetto = Postazioni.SIDPostazione"
					SQL += " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					SQL += "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					SQL += "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					SQL += "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

					Cmd = New SqlCommand(SQL, Connection)
					Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
					Try
						Reader = Cmd.ExecuteReader()

					Catch ex As Exception
						TrovatoErrore = True
						Throw
					End Try

					If Not TrovatoErrore Then
						With Reader
							If .HasRows Then
								.Read()

								' GetGuid raises an error on a NULL SIDFlag1Postazione, so that
								' column must carry a value on a found row.
								Risultato = .GetGuid(0)

							End If

							.Close()
						End With
					End If

				' Hardware tickets have no workstation flag and yield GUID_NULLO.
				Case TipoOggettoChiamata.OGGETTO_HARDWARE

					Risultato = GUID_NULLO

			End Select
		End If

		Finally
			' Released in Finally, so both the normal return and a rethrown error close the
			' context connection.
			Connection.Close()
		End Try

		Return CType(Risultato, SqlGuid)
	End Function

	''' <summary>
	''' Same lookup as FNTicketObjectFlag1Postazione, reading SIDFlag2Postazione; only workstation
	''' tickets can give a value other than GUID_NULLO.
	''' </summary>
	<SqlFunction(DataAccess:=DataAccessKind.Read)> _
	Public Shared Function FNTicketObjectFlag2Postazione( _
			ByVal SIDOrganizzazione As SqlGuid, _
			ByVal SIDTipoChiamata As Guid, _
			ByVal AnnoRiferimento As SqlInt16, _
			ByVal NumeroChiamata As SqlInt32 _
	) As SqlGuid

		Dim Cmd As SqlCommand = Nothing
		Dim Connection As SqlConnection
		Dim Reader As SqlDataReader = Nothing
		Dim SQL As String = ""
		Dim TrovatoErrore As Boolean = False
		Dim Risultato As Guid = GUID_NULLO
		Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
		Dim SIDOggetto As Guid = GUID_NULLO

		Connection = New SqlConnection("context connection=true")
		Connection.Open()
		Try

		' Tipo Oggetto Storico Chiamate
		SQL = "select TipoOggetto, SIDOggetto"
		SQL += " from StoricoChiamate"
		SQL += " where SIDOrganizzazione = @SIDOrganizzazione"
		SQL += "   and SIDTipoChiamata = @SIDTipoChiamata"
		SQL += "   and AnnoRiferimento = @AnnoRiferimento"
		SQL += "   and NumeroChiamata = @NumeroChiamata"

		Cmd = New SqlCommand(SQL, Connection)
		Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
		Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
		Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
		Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
		Try
			Reader = Cmd.ExecuteReader()
		Catch ex As Exception
			TrovatoErrore = True
			Throw
		End Try

		If Not TrovatoErrore Then
			With Reader
				If .HasRows Then
					.Read()

					TipoOggetto = CType(.GetByte(0), TipoOggettoChiamata)
					SIDOggetto = .GetGuid(1)

				End If

				' The reader is closed before the workstation query, since the context connection
				' takes one open reader at a time.
				.Close()
			End With

			Select Case TipoOggetto
				Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
					Risultato = GUID_NULLO

				Case TipoOggettoChiamata.POSTAZIONE

					' Example: a workstation ticket whose Postazioni row exists returns that row's
					' SIDFlag2Postazione; if the row is gone, the join is empty and GUID_NULLO is
					' returned.
					SQL = "Select Postazioni.SIDFlag2Postazione"
					SQL += " from StoricoChiamate"
					SQL += " inner join Postazioni"
					SQL += "   on StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
					SQL += "   and StoricoChiamate.SIDOggetto = Postazioni.SIDPostazione"
					SQL += " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
					SQL += "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
					SQL += "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
					SQL += "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

					Cmd = New SqlCommand(SQL, Connection)
					Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
					Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
					Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
					Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
					Try
						Reader = Cmd.ExecuteReader()

					Catch ex As Exception
						TrovatoErrore = True
						Throw
					End Try

					If Not TrovatoErrore Then
						With Reader
							If .HasRows Then
								.Read()

								Risultato = .GetGuid(0)

							End If

							.Close()
						End With
					End If

				Case TipoOggettoChiamata.OGGETTO_HARDWARE

					Risultato = GUID_NULLO

			End Select
		End If

		Finally
			Connection.Close()
		End Try

		' Converts the Guid result to SqlGuid; the caller sees GUID_NULLO when nothing was found.
		Return CType(Risultato, SqlGuid)
	End Function

#End Region

End Class

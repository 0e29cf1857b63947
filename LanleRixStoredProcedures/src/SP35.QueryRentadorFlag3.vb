Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Stored Procedure Amministrazione"


#Region "Stored Procedure QueryRentadorFlag2%Elimina"

	' Versione 3.5.0
	Friend Sub SPQueryRentadorFlag2ComponenteElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDQGFlag2 As Guid, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag2 As Guid)

		' Inizializzazione variabili
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorFlag2ComponenteElimina).NomeOggetto
		' Deletes one component from a Flag2 group. It checks that the procedure exists, calls it,
		' then turns its output into the three result fields. StringaErrore_internal is not
		' cleared here, because every handled path below assigns it.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		' Imposta la connessione con il Database del Server
		Dim myConnection As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		' Apre la connessione con il Database del Server
		Try
			' On failure the connection never opened, so the method returns without closing it.
			' NumeroErrore_internal stays 0 while ErroreFunzione_internal is True.
			myConnection.Open()

		Catch Errore As Exception
			' Errore di connessione al Database
			ErroreFunzione_internal = True
			StringaErrore_internal = Errore.Message
			Exit Sub
		End Try

		' Prepara il comando
		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"
		Dim myTestaComando As SqlCommand = New SqlCommand(StringaSQL_internal, myConnection)
		' object_id returns NULL for a missing object, and id = NULL matches no row. So HasRows
		' tells whether dbo has an object with this name. The brackets make the name resolve as
		' one identifier, and it is passed as a parameter, not as SQL text.
		myTestaComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

		' Verifica se la Stored Procedure è disponibile
		Try
			' If this throws, TabellaSQL_internal may still refer to a reader from an earlier
			' call; the flag keeps the block below from using it.
			TabellaSQL_internal = myTestaComando.ExecuteReader()

		Catch Errore As Exception
			' Errore di comando
			ErroreFunzione_internal = True
			StringaErrore_internal = Errore.Message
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
				' The reader must be closed before the next command runs on this connection;
				' without MARS an open reader blocks any other command.
				.Close()
			End With
		End If

		If Not ErroreFunzione_internal Then

			' Prepara il comando
			Dim myComando As SqlCommand
			Try
				myComando = New SqlCommand(NomeComando_internal, myConnection)
				' With CommandType.StoredProcedure, SqlClient binds parameters by name. The order
				' of the Add calls below does not matter, but each name must match the procedure's
				' declaration.
				myComando.CommandType = CommandType.StoredProcedure

			Catch Errore As Exception
				' Errore di comando
				ErroreFunzione_internal = True
				StringaErrore_internal = Errore.Message
			End Try

			If Not ErroreFunzione_internal Then

				' Imposta il parametro tornato dalla Stored Procedure
				NomeParametroSQL_internal = "@Ritorno"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Value = 0
				' The procedure must assign @Ritorno; if it is left NULL, the conversion further
				' down fails and the code becomes -1.
				ParametroSQL_internal.Direction = ParameterDirection.Output

				' Imposta il parametro tornato dalla Stored Procedure
				NomeParametroSQL_internal = "@StringaErrore"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' An NVarChar output parameter needs an explicit size; with Size 0 ExecuteNonQuery
				' throws. Returned text is cut to 4000 characters.
				ParametroSQL_internal.Size = 4000                               ' VARIABILE
				ParametroSQL_internal.Value = ""                                ' VARIABILE
				ParametroSQL_internal.Direction = ParameterDirection.Output

				' Imposta il parametro SwTestaDirittiEsecuzione della Stored Procedure
				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				myComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

				' Imposta il parametro SIDQGFlag2 della Stored Procedure
				NomeParametroSQL_internal = "@SIDQGFlag2"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				myComando.Parameters(NomeParametroSQL_internal).Value = SIDQGFlag2

				' Imposta il parametro SIDOrganizzazione della Stored Procedure
				NomeParametroSQL_internal = "@SIDOrganizzazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				myComando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

				' Imposta il parametro SIDFlag2 della Stored Procedure
				NomeParametroSQL_internal = "@SIDFlag2"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				myComando.Parameters(NomeParametroSQL_internal).Value = SIDFlag2

				' Chiama la Stored Procedure
				Try
					myComando.ExecuteNonQuery()
				Catch Errore As Exception
					' Errore di comando
					ErroreFunzione_internal = True
					' 1001 marks a failed execution. The procedure's outputs are not read on this
					' path, and the exception text is kept as the message.
					NumeroErrore_internal = 1001
					StringaErrore_internal = Errore.Message
				End Try

				If Not ErroreFunzione_internal Then

					' Accede al valore tornato dalla Stored Procedure
					Try
						' Value is an Object converted implicitly to Integer; DBNull or a
						' non-numeric value throws and lands in the catch.
						NumeroErrore_internal = myComando.Parameters("@Ritorno").Value
					Catch Errore As Exception
						' Errore di comando
						NumeroErrore_internal = -1
						StringaErrore_internal = Errore.Message
					End Try

					' Accede al valore tornato dalla Stored Procedure
					Try
						' This replaces any message set just above. DBNull cannot convert to
						' String, so if the procedure leaves @StringaErrore unset the message ends
						' empty.
						StringaErrore_internal = myComando.Parameters("@StringaErrore").Value
					Catch Errore As Exception
						' Errore nessuna parametro 
						StringaErrore_internal = ""
					End Try

					' Imposta l'errore
					If NumeroErrore_internal > 0 Then
						' Only a positive code counts as success; zero, -1 and -2 are errors. For
						' example, @Ritorno = 0 gives ErroreFunzione_internal = True.
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
					End If

					' Acquisisce la Descrizione dell'Errore
					If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
						' For every code except -1 and -2, success codes included, the procedure's
						' text is replaced by the description looked up from the procedure name
						' and code. For -1 and -2 the message read above stands.
						StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
					End If

				End If

			End If

		End If

		' Chiude la connessione verso il Database del Server
		myConnection.Close()

	End Sub

#End Region


#Region "Stored Procedure QueryRentadorFlag3%CreaOMofica"

	' Versione 3.5.0
	Friend Sub SPQueryRentadorFlag3CreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDQGFlag3 As Guid, ByVal DescrizioneQGFlag3 As String)

		' Inizializzazione variabili
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorFlag3CreaOModifica).NomeOggetto
		' Creates or updates a Flag3 group with its description. The existence check, call and
		' result rules are the same as in SPQueryRentadorFlag2ComponenteElimina350.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		' Imposta la connessione con il Database del Server
		Dim myConnection As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		' Apre la connessione con il Database del Server
		Try
			myConnection.Open()

		Catch Errore As Exception
			' Errore di connessione al Database
			ErroreFunzione_internal = True
			StringaErrore_internal = Errore.Message
			Exit Sub
		End Try

		' Prepara il comando
		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"
		Dim myTestaComando As SqlCommand = New SqlCommand(StringaSQL_internal, myConnection)
		' As above, an empty result means this database has no dbo object with that name.
		myTestaComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

		' Verifica se la Stored Procedure è disponibile
		Try
			TabellaSQL_internal = myTestaComando.ExecuteReader()

		Catch Errore As Exception
			' Errore di comando
			ErroreFunzione_internal = True
			StringaErrore_internal = Errore.Message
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
				' Closed before the next command, since the connection allows one open reader.
				.Close()
			End With
		End If

		If Not ErroreFunzione_internal Then

			' Prepara il comando
			Dim myComando As SqlCommand
			Try
				myComando = New SqlCommand(NomeComando_internal, myConnection)
				myComando.CommandType = CommandType.StoredProcedure

			Catch Errore As Exception
				' Errore di comando
				ErroreFunzione_internal = True
				StringaErrore_internal = Errore.Message
			End Try

			If Not ErroreFunzione_internal Then

				' Imposta il parametro tornato dalla Stored Procedure
				NomeParametroSQL_internal = "@Ritorno"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Value = 0
				ParametroSQL_internal.Direction = ParameterDirection.Output

				' Imposta il parametro tornato dalla Stored Procedure
				NomeParametroSQL_internal = "@StringaErrore"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' Needs an explicit size, as with any NVarChar output parameter.
				ParametroSQL_internal.Size = 4000                               ' VARIABILE
				ParametroSQL_internal.Value = ""                                ' VARIABILE
				ParametroSQL_internal.Direction = ParameterDirection.Output

				' Imposta il parametro SwTestaDirittiEsecuzione della Stored Procedure
				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				myComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

				' Imposta il parametro SIDQGFlag3 della Stored Procedure
				NomeParametroSQL_internal = "@SIDQGFlag3"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				myComando.Parameters(NomeParametroSQL_internal).Value = SIDQGFlag3

				' Imposta il parametro DescrizioneQGFlag3 della Stored Procedure
				NomeParametroSQL_internal = "@DescrizioneQGFlag3"
				' The description goes as non-Unicode VarChar, with the size taken from the value.
				' A Nothing value leaves the parameter unsent, so the procedure uses its default
				' or raises a missing-argument error.
				TipoParametroSQL_internal = SqlDbType.VarChar
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				myComando.Parameters(NomeParametroSQL_internal).Value = DescrizioneQGFlag3

				' Chiama la Stored Procedure
				Try
					myComando.ExecuteNonQuery()
				Catch Errore As Exception
					' Errore di comando
					ErroreFunzione_internal = True
					' The outputs are not read after a failed execution; the exception text is the
					' message.
					NumeroErrore_internal = 1001
					StringaErrore_internal = Errore.Message
				End Try

				If Not ErroreFunzione_internal Then

					' Accede al valore tornato dalla Stored Procedure
					Try
						' A NULL or non-numeric @Ritorno throws here and becomes code -1.
						NumeroErrore_internal = myComando.Parameters("@Ritorno").Value
					Catch Errore As Exception
						' Errore di comando
						NumeroErrore_internal = -1
						StringaErrore_internal = Errore.Message
					End Try

					' Accede al valore tornato dalla Stored Procedure
					Try
						' A NULL @StringaErrore ends as an empty message.
						StringaErrore_internal = myComando.Parameters("@StringaErrore").Value
					Catch Errore As Exception
						' Errore nessuna parametro 
						StringaErrore_internal = ""
					End Try

					' Imposta l'errore
					If NumeroErrore_internal > 0 Then
						' A positive code means success; 0 and below mean error.
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
					End If

					' Acquisisce la Descrizione dell'Errore
					If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
						' Except for -1 and -2, the message comes from the looked-up description,
						' not from @StringaErrore.
						StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
					End If

				End If

			End If

		End If

		' Chiude la connessione verso il Database del Server
		myConnection.Close()

	End Sub

#End Region


#Region "Stored Procedure QueryRentadorFlag3%ComponenteCreaOModifica"

	' Versione 3.5.0
	Friend Sub SPQueryRentadorFlag3ComponenteCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDQGFlag3 As Guid, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag3 As Guid)

		' Inizializzazione variabili
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorFlag3ComponenteCreaOModifica).NomeOggetto
		' Creates or updates one component of a Flag3 group, identified by group, organisation and
		' flag. The rules are the same as in the methods above.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		' Imposta la connessione con il Database del Server
		Dim myConnection As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		' Apre la connessione con il Database del Server
		Try
			myConnection.Open()

		Catch Errore As Exception
			' Errore di connessione al Database
			ErroreFunzione_internal = True
			StringaErrore_internal = Errore.Message
			Exit Sub
		End Try

		' Prepara il comando
		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"
		Dim myTestaComando As SqlCommand = New SqlCommand(StringaSQL_internal, myConnection)
		' Same existence check: no row means the procedure is not in this database.
		myTestaComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

		' Verifica se la Stored Procedure è disponibile
		Try
			TabellaSQL_internal = myTestaComando.ExecuteReader()

		Catch Errore As Exception
			' Errore di comando
			ErroreFunzione_internal = True
			StringaErrore_internal = Errore.Message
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
				' Must close before the procedure call reuses the connection.
				.Close()
			End With
		End If

		If Not ErroreFunzione_internal Then

			' Prepara il comando
			Dim myComando As SqlCommand
			Try
				myComando = New SqlCommand(NomeComando_internal, myConnection)
				myComando.CommandType = CommandType.StoredProcedure

			Catch Errore As Exception
				' Errore di comando
				ErroreFunzione_internal = True
				StringaErrore_internal = Errore.Message
			End Try

			If Not ErroreFunzione_internal Then

				' Imposta il parametro tornato dalla Stored Procedure
				NomeParametroSQL_internal = "@Ritorno"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Value = 0
				ParametroSQL_internal.Direction = ParameterDirection.Output

				' Imposta il parametro tornato dalla Stored Procedure
				NomeParametroSQL_internal = "@StringaErrore"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' Explicit size required for the NVarChar output.
				ParametroSQL_internal.Size = 4000                               ' VARIABILE
				ParametroSQL_internal.Value = ""                                ' VARIABILE
				ParametroSQL_internal.Direction = ParameterDirection.Output

				' Imposta il parametro SwTestaDirittiEsecuzione della Stored Procedure
				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				myComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

				' Imposta il parametro SIDQGFlag3 della Stored Procedure
				NomeParametroSQL_internal = "@SIDQGFlag3"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				myComando.Parameters(NomeParametroSQL_internal).Value = SIDQGFlag3

				' Imposta il parametro SIDOrganizzazione della Stored Procedure
				NomeParametroSQL_internal = "@SIDOrganizzazione"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				myComando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

				' Imposta il parametro SIDFlag3 della Stored Procedure
				NomeParametroSQL_internal = "@SIDFlag3"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				myComando.Parameters(NomeParametroSQL_internal).Value = SIDFlag3

				' Chiama la Stored Procedure
				Try
					myComando.ExecuteNonQuery()
				Catch Errore As Exception
					' Errore di comando
					ErroreFunzione_internal = True
					' Execution failure: 1001 and the exception text; outputs are not read.
					NumeroErrore_internal = 1001
					StringaErrore_internal = Errore.Message
				End Try

				If Not ErroreFunzione_internal Then

					' Accede al valore tornato dalla Stored Procedure
					Try
						NumeroErrore_internal = myComando.Parameters("@Ritorno").Value
					Catch Errore As Exception
						' Errore di comando
						NumeroErrore_internal = -1
						StringaErrore_internal = Errore.Message
					End Try

					' Accede al valore tornato dalla Stored Procedure
					Try
						StringaErrore_internal = myComando.Parameters("@StringaErrore").Value
					Catch Errore As Exception
						' Errore nessuna parametro 
						StringaErrore_internal = ""
					End Try

					' Imposta l'errore
					If NumeroErrore_internal > 0 Then
						' Positive code is success; anything else is an error.
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
					End If

					' Acquisisce la Descrizione dell'Errore
					If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
						' The description lookup replaces the procedure's text except for -1 and
						' -2.
						StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
					End If

				End If

			End If

		End If

		' Chiude la connessione verso il Database del Server
		myConnection.Close()

	End Sub

#End Region


#Region "Stored Procedure QueryRentadorFlag3%Elimina"

	' Versione 3.5.0
	Friend Sub SPQueryRentadorFlag3Elimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDQGFlag3 As Guid)

		' Inizializzazione variabili
		NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorFlag3Elimina).NomeOggetto
		' Deletes a whole Flag3 group by its id. The existence check, call and result rules are
		' the same as above.
		ErroreFunzione_internal = False
		NumeroErrore_internal = 0

		' Imposta la connessione con il Database del Server
		Dim myConnection As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

		' Apre la connessione con il Database del Server
		Try
			myConnection.Open()

		Catch Errore As Exception
			' Errore di connessione al Database
			ErroreFunzione_internal = True
			StringaErrore_internal = Errore.Message
			Exit Sub
		End Try

		' Prepara il comando
		StringaSQL_internal = "Select * from Sysobjects"
		StringaSQL_internal = StringaSQL_internal & " where id = object_id(@NomeOggetto)"
		Dim myTestaComando As SqlCommand = New SqlCommand(StringaSQL_internal, myConnection)
		' No row means this database has no dbo object of that name.
		myTestaComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

		' Verifica se la Stored Procedure è disponibile
		Try
			TabellaSQL_internal = myTestaComando.ExecuteReader()

		Catch Errore As Exception
			' Errore di comando
			ErroreFunzione_internal = True
			StringaErrore_internal = Errore.Message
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
				' Closed before the next command on this connection.
				.Close()
			End With
		End If

		If Not ErroreFunzione_internal Then

			' Prepara il comando
			Dim myComando As SqlCommand
			Try
				myComando = New SqlCommand(NomeComando_internal, myConnection)
				myComando.CommandType = CommandType.StoredProcedure

			Catch Errore As Exception
				' Errore di comando
				ErroreFunzione_internal = True
				StringaErrore_internal = Errore.Message
			End Try

			If Not ErroreFunzione_internal Then

				' Imposta il parametro tornato dalla Stored Procedure
				NomeParametroSQL_internal = "@Ritorno"
				TipoParametroSQL_internal = SqlDbType.Int
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				ParametroSQL_internal.Value = 0
				ParametroSQL_internal.Direction = ParameterDirection.Output

				' Imposta il parametro tornato dalla Stored Procedure
				NomeParametroSQL_internal = "@StringaErrore"
				TipoParametroSQL_internal = SqlDbType.NVarChar
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				' Explicit size required for the NVarChar output.
				ParametroSQL_internal.Size = 4000                               ' VARIABILE
				ParametroSQL_internal.Value = ""                                ' VARIABILE
				ParametroSQL_internal.Direction = ParameterDirection.Output

				' Imposta il parametro SwTestaDirittiEsecuzione della Stored Procedure
				NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
				TipoParametroSQL_internal = SqlDbType.Bit
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				myComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

				' Imposta il parametro SIDQGFlag3 della Stored Procedure
				NomeParametroSQL_internal = "@SIDQGFlag3"
				TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
				ParametroSQL_internal = myComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
				myComando.Parameters(NomeParametroSQL_internal).Value = SIDQGFlag3

				' Chiama la Stored Procedure
				Try
					myComando.ExecuteNonQuery()
				Catch Errore As Exception
					' Errore di comando
					ErroreFunzione_internal = True
					' Execution failure: 1001 and the exception text; outputs are not read.
					NumeroErrore_internal = 1001
					StringaErrore_internal = Errore.Message
				End Try

				If Not ErroreFunzione_internal Then

					' Accede al valore tornato dalla Stored Procedure
					Try
						NumeroErrore_internal = myComando.Parameters("@Ritorno").Value
					Catch Errore As Exception
						' Errore di comando
						NumeroErrore_internal = -1
						StringaErrore_internal = Errore.Message
					End Try

					' Accede al valore tornato dalla Stored Procedure
					Try
						StringaErrore_internal = myComando.Parameters("@StringaErrore").Value
					Catch Errore As Exception
						' Errore nessuna parametro 
						StringaErrore_internal = ""
					End Try

					' Imposta l'errore
					If NumeroErrore_internal > 0 Then
						' Positive code is success; zero or negative is an error.
						ErroreFunzione_internal = False
					Else
						ErroreFunzione_internal = True
					End If

					' Acquisisce la Descrizione dell'Errore
					If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
						' Except for -1 and -2, the looked-up description becomes the message.
						StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
					End If

				End If

			End If

		End If

		' Chiude la connessione verso il Database del Server
		myConnection.Close()

	End Sub

#End Region


#End Region

End Class

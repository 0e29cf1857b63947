' Wraps five stored procedures, each of which creates, modifies or deletes technician or flag
' records, behind methods that all follow the same sequence. Each method resolves the procedure
' name from Schema by its CodiceOggetto25 code and opens a connection built by StringaConnessione.
' It then checks Sysobjects that the procedure exists under dbo, calls it with an InputOutput
' @Ritorno code plus its identifiers, and maps that code to a resource message. Nothing is
' returned: the outcome is left in ErroreFunzione, NumeroErrore and StringaErrore, which every
' call resets or overwrites, so they must be read before the next call.
Imports System.Data.SqlClient

Partial Public Class SP25

	' Variabili generiche
	''' <summary>
	''' Runs the technician-component create-or-modify procedure with the technician, organization,
	''' support group and operator identifiers. NumeroErrore ends up as the procedure's code, 1001
	''' after an exception during the call, or 0 when the call never ran.
	''' </summary>
	Friend Sub NuovoTecnicoComponente(ByVal Server As String, _
	 ByVal DataBase As String, _
	 ByVal Tecnico As Guid, _
	 ByVal Organizzazione As Guid, _
	 ByVal GruppoSupporto As Guid, _
	 ByVal Operatore As Guid _
	)

		' Errore is local and only records a failed Open; every later step reports through
		' ErroreFunzione instead, so the two flags have separate roles.
		Dim Errore As Boolean
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand

		' NomeComando is resolved before the connection opens, so both the existence check and the
		' procedure call use the same name.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorTecnicoComponenteCreaOModifica).NomeOggetto

		' These are reset at the start of every call, so values left by an earlier call never leak
		' into this one; if Open fails, NumeroErrore stays 0.
		ErroreFunzione = False
		NumeroErrore = 0

		' The connection is closed only on the path where Open succeeded, which is the only path
		' that could have opened it.
		Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
		Try
			Connessione.Open()
		Catch ex As Exception
			Errore = True
			StringaErrore = ex.Message
		End Try
		' Everything below runs only on an open connection; the Else branch turns a failed Open
		' into ErroreFunzione = True, keeping the exception text in StringaErrore.
		If Errore = False Then

			' QUOTENAME brackets the name as a single identifier, so a name X is looked up as
			' object_id(N'[dbo].[X]'). A procedure outside dbo, or a name longer than 128
			' characters (for which QUOTENAME returns NULL), yields no row.
			StringaSQL = "Select * from Sysobjects"
			StringaSQL = StringaSQL & " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

			Comando = New SqlCommand(StringaSQL, Connessione)
			Comando.Parameters.AddWithValue("@NomeComando", NomeComando)
			Try
				' A failure here leaves TabellaSQL unassigned for this call, which is why the With
				' block below is guarded by ErroreFunzione.
				TabellaSQL = Comando.ExecuteReader()
			Catch ex As Exception
				ErroreFunzione = True
				StringaErrore = ex.Message
			End Try
			If ErroreFunzione = False Then
				' Only the presence of a row matters, not its contents: an existing procedure
				' clears StringaErrore, and a missing one stops the method with the "not available
				' for this version" message.
				With TabellaSQL
					If .HasRows = True Then

						StringaErrore = ""
						ErroreFunzione = False

					Else

						ErroreFunzione = True
						StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

					End If
					' The reader must be closed before the same connection runs the stored
					' procedure, because an open data reader blocks further commands on that
					' connection.
					.Close()
				End With
			End If

			If ErroreFunzione = False Then

				Try
					' Comando is replaced by a new command on the same connection, so the
					' existence-check parameter @NomeComando is not carried into the procedure
					' call.
					Comando = New SqlCommand(NomeComando, Connessione)
					Comando.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione = True
					StringaErrore = ex.Message
				End Try

				If ErroreFunzione = False Then

					' @Ritorno is InputOutput and starts at 0, so the procedure both receives it
					' and writes its result code back into it; all other parameters are input-only
					' GUIDs.
					NomeParametroSQL = "@Ritorno"
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
					Comando.Parameters(NomeParametroSQL).Value = 0
					Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
					NomeParametroSQL = "@SIDTecnico"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Tecnico
					NomeParametroSQL = "@SIDOrganizzazione"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Organizzazione
					NomeParametroSQL = "@SIDGruppoSupporto"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = GruppoSupporto
					NomeParametroSQL = "@SIDOperatore"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Operatore

					Try
						Comando.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione = True
						' 1001 marks a procedure call that threw; it is distinct from every code
						' the procedure itself returns through @Ritorno.
						NumeroErrore = 1001
						StringaErrore = ex.Message
					End Try

					If ErroreFunzione = False Then

						' The SmallInt output is widened to Integer. For example, a procedure that
						' sets @Ritorno to -4 leaves NumeroErrore = -4.
						NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
						' Any positive code counts as success, while zero or any negative code
						' counts as failure; with -4, ErroreFunzione becomes True.
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						' Codes are mapped to localized messages in StringaErrore. The meanings
						' are specific to each method's procedure, since the same number can map
						' to different text in different methods.
						Select Case NumeroErrore
							' Success leaves StringaErrore as the empty string set by the
							' existence check.
							Case Is = 1
							Case Is = -1
								StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case Is = -2
								StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case Is = -6
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_è_già_presente_nell_elenco
							Case Is = -5
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_non_esiste
							Case Is = -4
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
							Case Is = -3
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
							Case Else
								' Unlisted codes are reported with the procedure name and the
								' number. A return of 0 gives the unspecified-error text followed
								' by " (name [0])", and a positive code other than 1, such as 2,
								' keeps ErroreFunzione False but still gets this text.
								StringaErrore = My.Resources.Resources.Errore_non_specificato & " " & "(" & NomeComando & " [" & NumeroErrore & "])"
						End Select

					End If
				End If
			End If
			Connessione.Close()
		Else
			' Only reached when Open threw; NumeroErrore stays 0 here, so callers can tell this
			' case apart from 1001 and from procedure codes.
			ErroreFunzione = True
		End If

	End Sub
	Friend Sub EliminaTecnico(ByVal Server As String, _
	 ByVal DataBase As String, _
	 ByVal Tecnico As Guid _
	)

		Dim Errore As Boolean
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand

		' Uses the procedure registered under SPQueryRentadorTecnicoElimina, so this method's
		' codes follow that procedure's meanings.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorTecnicoElimina).NomeOggetto

		ErroreFunzione = False
		NumeroErrore = 0

		Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
		Try
			Connessione.Open()
		Catch ex As Exception
			Errore = True
			StringaErrore = ex.Message
		End Try
		If Errore = False Then

			StringaSQL = "Select * from Sysobjects"
			StringaSQL = StringaSQL & " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

			Comando = New SqlCommand(StringaSQL, Connessione)
			Comando.Parameters.AddWithValue("@NomeComando", NomeComando)
			Try
				TabellaSQL = Comando.ExecuteReader()
			Catch ex As Exception
				ErroreFunzione = True
				StringaErrore = ex.Message
			End Try
			If ErroreFunzione = False Then
				With TabellaSQL
					If .HasRows = True Then

						StringaErrore = ""
						ErroreFunzione = False

					Else

						ErroreFunzione = True
						StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

					End If
					.Close()
				End With
			End If

			If ErroreFunzione = False Then

				Try
					Comando = New SqlCommand(NomeComando, Connessione)
					Comando.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione = True
					StringaErrore = ex.Message
				End Try

				If ErroreFunzione = False Then

					NomeParametroSQL = "@Ritorno"
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
					Comando.Parameters(NomeParametroSQL).Value = 0
					Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
					' Only the technician identifier is sent; no organization, support group or
					' operator is passed to the delete.
					NomeParametroSQL = "@SIDTecnico"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Tecnico

					Try
						Comando.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = ex.Message
					End Try

					If ErroreFunzione = False Then

						' The same sign rule applies as for creation: 1 is success, and -1, -3, -4
						' and -5 are failures with specific messages.
						NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						Select Case NumeroErrore
							Case Is = 1
								' Unlike the create methods, a successful delete fills
								' StringaErrore with a confirmation message, so a non-empty
								' StringaErrore does not by itself mean failure.
								StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
							Case Is = -1
								StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							' Here -5 means the object is not empty, whereas in the
							' component-creation methods -5 means the object to include does not
							' exist.
							Case Is = -5
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
							Case Is = -4
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
							Case Is = -3
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
							Case Else
								StringaErrore = My.Resources.Resources.Errore_non_specificato & " " & "(" & NomeComando & " [" & NumeroErrore & "])"
						End Select

					End If
				End If
			End If
			Connessione.Close()
		Else
			ErroreFunzione = True
		End If

	End Sub

	''' <summary>
	''' Removes the link identified by technician, organization, support group and operator. It
	''' sends the same four GUIDs as NuovoTecnicoComponente but calls the component-delete
	''' procedure.
	''' </summary>
	Friend Sub EliminaTecnicoComponente(ByVal Server As String, _
	 ByVal DataBase As String, _
	 ByVal Tecnico As Guid, _
	 ByVal Organizzazione As Guid, _
	 ByVal GruppoSupporto As Guid, _
	 ByVal Operatore As Guid _
	)

		Dim Errore As Boolean
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand

		' Resolved from SPQueryRentadorTecnicoComponenteElimina, so the code mapping below is tied
		' to that procedure.
		NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorTecnicoComponenteElimina).NomeOggetto

		ErroreFunzione = False
		NumeroErrore = 0

		Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
		Try
			Connessione.Open()
		Catch ex As Exception
			Errore = True
			StringaErrore = ex.Message
		End Try
		If Errore = False Then

			StringaSQL = "Select * from Sysobjects"
			StringaSQL = StringaSQL & " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

			Comando = New SqlCommand(StringaSQL, Connessione)
			Comando.Parameters.AddWithValue("@NomeComando", NomeComando)
			Try
				TabellaSQL = Comando.ExecuteReader()
			Catch ex As Exception
				ErroreFunzione = True
				StringaErrore = ex.Message
			End Try
			If ErroreFunzione = False Then
				With TabellaSQL
					If .HasRows = True Then

						StringaErrore = ""
						ErroreFunzione = False

					Else

						ErroreFunzione = True
						StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

					End If
					.Close()
				End With
			End If

			If ErroreFunzione = False Then

				Try
					Comando = New SqlCommand(NomeComando, Connessione)
					Comando.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione = True
					StringaErrore = ex.Message
				End Try

				If ErroreFunzione = False Then

					NomeParametroSQL = "@Ritorno"
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
					Comando.Parameters(NomeParametroSQL).Value = 0
					Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
					NomeParametroSQL = "@SIDTecnico"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Tecnico
					NomeParametroSQL = "@SIDOrganizzazione"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Organizzazione
					NomeParametroSQL = "@SIDGruppoSupporto"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = GruppoSupporto
					NomeParametroSQL = "@SIDOperatore"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Operatore

					Try
						Comando.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = ex.Message
					End Try

					If ErroreFunzione = False Then

						NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						Select Case NumeroErrore
							' As in EliminaTecnico, success sets the deletion-confirmation message
							' instead of leaving StringaErrore empty.
							Case Is = 1
								StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
							Case Is = -1
								StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							' No -2, -5 or -6 case exists here, so those codes fall to Case Else
							' and get the unspecified-error text with the procedure name.
							Case Is = -4
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
							Case Is = -3
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
							Case Else
								StringaErrore = My.Resources.Resources.Errore_non_specificato & " " & "(" & NomeComando & " [" & NumeroErrore & "])"
						End Select

					End If
				End If
			End If
			Connessione.Close()
		Else
			ErroreFunzione = True
		End If

	End Sub

	''' <summary>
	''' Creates or modifies a flag record from its identifier and a description, using the same
	''' check-then-call flow as the other methods.
	''' </summary>
	Friend Sub NuovoQGFlag1(ByVal Server As String, _
	 ByVal DataBase As String, _
	 ByVal Flag As Guid, _
	 ByVal Descrizione As String _
	)

		Dim Errore As Boolean
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand

		NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorFlag1CreaOModifica).NomeOggetto

		ErroreFunzione = False
		NumeroErrore = 0

		Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
		Try
			Connessione.Open()
		Catch ex As Exception
			Errore = True
			StringaErrore = ex.Message
		End Try
		If Errore = False Then

			StringaSQL = "Select * from Sysobjects"
			StringaSQL = StringaSQL & " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

			Comando = New SqlCommand(StringaSQL, Connessione)
			Comando.Parameters.AddWithValue("@NomeComando", NomeComando)
			Try
				TabellaSQL = Comando.ExecuteReader()
			Catch ex As Exception
				ErroreFunzione = True
				StringaErrore = ex.Message
			End Try
			If ErroreFunzione = False Then
				With TabellaSQL
					If .HasRows = True Then

						StringaErrore = ""
						ErroreFunzione = False

					Else

						ErroreFunzione = True
						StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

					End If
					.Close()
				End With
			End If

			If ErroreFunzione = False Then

				Try
					Comando = New SqlCommand(NomeComando, Connessione)
					Comando.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione = True
					StringaErrore = ex.Message
				End Try

				If ErroreFunzione = False Then

					NomeParametroSQL = "@Ritorno"
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
					Comando.Parameters(NomeParametroSQL).Value = 0
					Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
					NomeParametroSQL = "@SIDQGFlag1"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Flag
					' The description goes as VarChar with no size set, so the parameter length is
					' taken from the string passed in.
					NomeParametroSQL = "@DescrizioneQGFlag1"
					TipoParametroSQL = SqlDbType.VarChar
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Descrizione

					Try
						Comando.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = ex.Message
					End Try

					If ErroreFunzione = False Then

						NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						Select Case NumeroErrore
							' Success leaves StringaErrore empty, as in NuovoTecnicoComponente.
							Case Is = 1
							Case Is = -1
								StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case Is = -2
								StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							' Without a -5 or -6 case, those codes reach Case Else in this method.
							Case Is = -4
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
							Case Is = -3
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
							Case Else
								StringaErrore = My.Resources.Resources.Errore_non_specificato & " " & "(" & NomeComando & " [" & NumeroErrore & "])"
						End Select

					End If
				End If
			End If
			Connessione.Close()
		Else
			ErroreFunzione = True
		End If

	End Sub
	''' <summary>
	''' Links a flag to an organization through three identifiers; its code mapping matches
	''' NuovoTecnicoComponente, including the -5 and -6 cases.
	''' </summary>
	Friend Sub NuovoQGFlag1Componente(ByVal Server As String, _
	 ByVal DataBase As String, _
	 ByVal QGFlag As Guid, _
	 ByVal Organizzazione As Guid, _
	 ByVal Flag As Guid _
	)

		Dim Errore As Boolean
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand

		NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorFlag1ComponenteCreaOModifica).NomeOggetto

		ErroreFunzione = False
		NumeroErrore = 0

		Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
		Try
			Connessione.Open()
		Catch ex As Exception
			Errore = True
			StringaErrore = ex.Message
		End Try
		If Errore = False Then

			StringaSQL = "Select * from Sysobjects"
			StringaSQL = StringaSQL & " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

			Comando = New SqlCommand(StringaSQL, Connessione)
			Comando.Parameters.AddWithValue("@NomeComando", NomeComando)
			Try
				TabellaSQL = Comando.ExecuteReader()
			Catch ex As Exception
				ErroreFunzione = True
				StringaErrore = ex.Message
			End Try
			If ErroreFunzione = False Then
				With TabellaSQL
					If .HasRows = True Then

						StringaErrore = ""
						ErroreFunzione = False

					Else

						ErroreFunzione = True
						StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

					End If
					.Close()
				End With
			End If

			If ErroreFunzione = False Then

				Try
					Comando = New SqlCommand(NomeComando, Connessione)
					Comando.CommandType = CommandType.StoredProcedure
				Catch ex As Exception
					ErroreFunzione = True
					StringaErrore = ex.Message
				End Try

				If ErroreFunzione = False Then

					NomeParametroSQL = "@Ritorno"
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
					Comando.Parameters(NomeParametroSQL).Value = 0
					Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
					' QGFlag goes into @SIDQGFlag1 and Flag into @SIDFlag1, so swapping the two
					' arguments would send each identifier to the other parameter.
					NomeParametroSQL = "@SIDQGFlag1"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = QGFlag
					NomeParametroSQL = "@SIDOrganizzazione"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Organizzazione
					NomeParametroSQL = "@SIDFlag1"
					TipoParametroSQL = SqlDbType.UniqueIdentifier
					ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
					Comando.Parameters(NomeParametroSQL).Value = Flag

					Try
						Comando.ExecuteNonQuery()
					Catch ex As Exception
						ErroreFunzione = True
						NumeroErrore = 1001
						StringaErrore = ex.Message
					End Try

					If ErroreFunzione = False Then

						NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
						If NumeroErrore > 0 Then
							ErroreFunzione = False
						Else
							ErroreFunzione = True
						End If
						Select Case NumeroErrore
							Case Is = 1
							Case Is = -1
								StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							Case Is = -2
								StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
							' -6 means the object to include is already in the list, and -5 means
							' it does not exist; both set ErroreFunzione to True through the sign
							' rule above.
							Case Is = -6
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_è_già_presente_nell_elenco
							Case Is = -5
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_non_esiste
							Case Is = -4
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
							Case Is = -3
								StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
							Case Else
								StringaErrore = My.Resources.Resources.Errore_non_specificato & " " & "(" & NomeComando & " [" & NumeroErrore & "])"
						End Select

					End If
				End If
			End If
			' The connection is closed on every path after a successful Open, including when the
			' procedure is missing or its call failed.
			Connessione.Close()
		Else
			ErroreFunzione = True
		End If

	End Sub

End Class

' Adds and removes the items authorised for a problem type at level one, two or three: a
' suspension type (removal only), solution types for closing, solution types for disapproval,
' enterprise services and workstation types. Every public method takes the same three steps. On
' first use it reads the database version and caches a Major.Minor.Build copy on the instance. It
' then builds a fresh SP35 with the instance's connection timeout and forwards all its arguments
' unchanged to the routine of the same name ending in 350. Finally it copies that object's error
' flag, description and number onto this instance through ImpostaValoriDiErrore. No method returns
' a value, so callers read the outcome from that error state afterwards.
Partial Public Class SP

#Region "Variabili private della Classe"

#End Region

#Region "Metodi pubblici della classe"

	''' <summary>
	''' Removes a suspension type from those authorised for a third-level problem type. The problem
	''' type is identified by the chain of identifiers for level one, level two and level three,
	''' together with the organisation. This file has no matching method for adding a suspension
	''' type; only removal is exposed here.
	''' </summary>
	Public Sub SPTipoProblema3RimuoviTipoSospensioneAutorizzato(ByVal Server As String, _
																ByVal DataBase As String, _
																ByVal SwTestaDirittiEsecuzione As Boolean, _
																ByVal Organizzazione As Guid, _
																ByVal TipoProblema1 As Guid, _
																ByVal TipoProblema2 As Guid, _
																ByVal TipoProblema3 As Guid, _
																ByVal Sospensione As Guid)

		' The version is fetched only while the reduced cache is Nothing. The first call on this
		' instance makes the database round trip, and every later call reuses the cached value,
		' even when it names a different server or database.
		If (VersioneRidottaDataBase_internal Is Nothing) Then
			' This must be assigned before the next line, because the reduced version is built
			' from this field's components.
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		' A new SP35 is created for every call and given this instance's connection timeout. The
		' error values read back below come from this same object.
		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' Arguments are passed positionally, so the parameter order of the 350 routine has to
		' match the order of this method's signature.
		SP35_internal.SPTipoProblema3RimuoviTipoSospensioneAutorizzato350(Server, _
																		  DataBase, _
																		  SwTestaDirittiEsecuzione, _
																		  Organizzazione, _
																		  TipoProblema1, _
																		  TipoProblema2, _
																		  TipoProblema3, _
																		  Sospensione)


		' This must follow the call so that the copied error flag, description and number describe
		' this operation rather than an earlier one. Callers check these values instead of a
		' return value.
		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
				 SP35_internal.DescrizioneErrore, _
				 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' Authorises solution types for closing a first-level problem type of the given organisation,
	''' passing three solution-type identifiers in a single call. SwTestaDirittiEsecuzione is only
	''' forwarded; this method never reads it.
	''' </summary>
	Public Sub SPTipoProblema1AggiungiTipoSoluzioneAutorizzatoChiusura(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid)

		' All methods in this file share this one cache field, so whichever of them runs first on
		' the instance fills it for the rest.
		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' Passes eight arguments in this order: server and database names, the rights-check
		' switch, the organisation, the level-one problem type, then the three solution-type
		' identifiers.
		SP35_internal.SPTipoProblema1AggiungiTipoSoluzioneAutorizzatoChiusura350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3)


		' The Sub ends right after this step, so these copied values are the only record of
		' whether the SP35 operation succeeded.
		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
										 SP35_internal.DescrizioneErrore, _
										 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' The level-two version of the closing authorisation. The problem type is given by its
	''' level-one and level-two identifiers, followed by the same three solution-type identifiers as
	''' the level-one method.
	''' </summary>
	Public Sub SPTipoProblema2AggiungiTipoSoluzioneAutorizzatoChiusura(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' Nine arguments are passed. The level-one identifier comes before the level-two one, as
		' in this method's own parameter list.
		SP35_internal.SPTipoProblema2AggiungiTipoSoluzioneAutorizzatoChiusura350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3)


		' The error state from any earlier call on this instance is replaced here by the result of
		' this operation.
		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
										 SP35_internal.DescrizioneErrore, _
										 SP35_internal.NumeroErroreProcedura)

	End Sub

	''' <summary>
	''' The level-three version of the closing authorisation. It takes ten parameters: the
	''' connection pair, the rights-check switch, the organisation, three problem-type levels and
	''' three solution-type identifiers.
	''' </summary>
	Public Sub SPTipoProblema3AggiungiTipoSoluzioneAutorizzatoChiusura(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		' The timeout is read from this instance each time, so a change to
		' ConnectionTimeOut_internal between calls affects the next SP35 that is created.
		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' The problem-type chain runs from level one to level three and is followed by the
		' solution identifiers. Swapping any two Guid arguments would still compile, because they
		' all share one type.
		SP35_internal.SPTipoProblema3AggiungiTipoSoluzioneAutorizzatoChiusura350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3)


		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
										 SP35_internal.DescrizioneErrore, _
										 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' Mirrors SPTipoProblema1AggiungiTipoSoluzioneAutorizzatoChiusura with the same eight
	''' parameters in the same order, so the identifiers used to add a closing authorisation can be
	''' passed unchanged here.
	''' </summary>
	Public Sub SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoChiusura(ByVal NomeServer As String, _
																			  ByVal NomeDataBase As String, _
																			  ByVal SwTestaDirittiEsecuzione As Boolean, _
																			  ByVal SIDOrganizzazione As Guid, _
																			  ByVal SIDTipoProblema1 As Guid, _
																			  ByVal SIDTipoSoluzione1 As Guid, _
																			  ByVal SIDTipoSoluzione2 As Guid, _
																			  ByVal SIDTipoSoluzione3 As Guid)

		' The version is read only when nothing is cached yet; a removal called first on a new
		' instance pays for that read.
		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' The call goes to the removal routine for closing at level one. The argument list is
		' identical to that of the matching add call.
		SP35_internal.SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoChiusura350(NomeServer, _
																		NomeDataBase, _
																		SwTestaDirittiEsecuzione, _
																		SIDOrganizzazione, _
																		SIDTipoProblema1, _
																		SIDTipoSoluzione1, _
																		SIDTipoSoluzione2, _
																		SIDTipoSoluzione3)

		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
								 SP35_internal.DescrizioneErrore, _
								 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' The level-two removal of closing solution types, with the same nine parameters as the
	''' level-two add method for closing.
	''' </summary>
	Public Sub SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoChiusura(ByVal NomeServer As String, _
																			  ByVal NomeDataBase As String, _
																			  ByVal SwTestaDirittiEsecuzione As Boolean, _
																			  ByVal SIDOrganizzazione As Guid, _
																			  ByVal SIDTipoProblema1 As Guid, _
																			  ByVal SIDTipoProblema2 As Guid, _
																			  ByVal SIDTipoSoluzione1 As Guid, _
																			  ByVal SIDTipoSoluzione2 As Guid, _
																			  ByVal SIDTipoSoluzione3 As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' The level-two identifier goes straight after the level-one one; the three solution
		' identifiers follow in levels one, two and three.
		SP35_internal.SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoChiusura350(NomeServer, _
																		NomeDataBase, _
																		SwTestaDirittiEsecuzione, _
																		SIDOrganizzazione, _
																		SIDTipoProblema1, _
																		SIDTipoProblema2, _
																		SIDTipoSoluzione1, _
																		SIDTipoSoluzione2, _
																		SIDTipoSoluzione3)

		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
								 SP35_internal.DescrizioneErrore, _
								 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' The level-three removal of closing solution types. It needs the whole problem-type chain
	''' plus the three solution-type identifiers, ten values in all.
	''' </summary>
	Public Sub SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoChiusura(ByVal NomeServer As String, _
															  ByVal NomeDataBase As String, _
															  ByVal SwTestaDirittiEsecuzione As Boolean, _
															  ByVal SIDOrganizzazione As Guid, _
															  ByVal SIDTipoProblema1 As Guid, _
															  ByVal SIDTipoProblema2 As Guid, _
															  ByVal SIDTipoProblema3 As Guid, _
															  ByVal SIDTipoSoluzione1 As Guid, _
															  ByVal SIDTipoSoluzione2 As Guid, _
															  ByVal SIDTipoSoluzione3 As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' This forwards to the level-three closing removal routine. Nothing is checked or altered
		' in this method before the call.
		SP35_internal.SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoChiusura350(NomeServer, _
																		NomeDataBase, _
																		SwTestaDirittiEsecuzione, _
																		SIDOrganizzazione, _
																		SIDTipoProblema1, _
																		SIDTipoProblema2, _
																		SIDTipoProblema3, _
																		SIDTipoSoluzione1, _
																		SIDTipoSoluzione2, _
																		SIDTipoSoluzione3)

		' This copies the outcome of the removal; whether the call failed is known only from these
		' values, never from a return.
		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
								 SP35_internal.DescrizioneErrore, _
								 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' Authorises solution types for disapproval of a first-level problem type. It takes the same
	''' parameter shape as the level-one closing method, but reaches a different 350 routine.
	''' </summary>
	Public Sub SPTipoProblema1AggiungiTipoSoluzioneAutorizzatoDisapprovazione(ByVal NomeServer As String, _
																				   ByVal NomeDataBase As String, _
																				   ByVal SwTestaDirittiEsecuzione As Boolean, _
																				   ByVal SIDOrganizzazione As Guid, _
																				   ByVal SIDTipoProblema1 As Guid, _
																				   ByVal SIDTipoSoluzione1 As Guid, _
																				   ByVal SIDTipoSoluzione2 As Guid, _
																				   ByVal SIDTipoSoluzione3 As Guid)

		' The cached version is shared with the closing and removal methods, so a disapproval call
		' made after any of them skips the read.
		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' Calls the level-one disapproval add routine with eight arguments. Only the routine name
		' differs from the closing counterpart.
		SP35_internal.SPTipoProblema1AggiungiTipoSoluzioneAutorizzatoDisapprovazione350(NomeServer, _
																				 NomeDataBase, _
																				 SwTestaDirittiEsecuzione, _
																				 SIDOrganizzazione, _
																				 SIDTipoProblema1, _
																				 SIDTipoSoluzione1, _
																				 SIDTipoSoluzione2, _
																				 SIDTipoSoluzione3)

		' The error flag, description and number are copied in that order, as
		' ImpostaValoriDiErrore expects them positionally.
		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
								 SP35_internal.DescrizioneErrore, _
								 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' The level-two disapproval authorisation: the problem type is identified by levels one and
	''' two, and three solution-type identifiers follow.
	''' </summary>
	Public Sub SPTipoProblema2AggiungiTipoSoluzioneAutorizzatoDisapprovazione(ByVal NomeServer As String, _
																					 ByVal NomeDataBase As String, _
																					 ByVal SwTestaDirittiEsecuzione As Boolean, _
																					 ByVal SIDOrganizzazione As Guid, _
																					 ByVal SIDTipoProblema1 As Guid, _
																					 ByVal SIDTipoProblema2 As Guid, _
																					 ByVal SIDTipoSoluzione1 As Guid, _
																					 ByVal SIDTipoSoluzione2 As Guid, _
																					 ByVal SIDTipoSoluzione3 As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		' This object is local to the method and is not kept on the instance, so every call works
		' with its own SP35.
		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' Nine arguments go through unchanged; the organisation identifier comes before the
		' problem-type chain.
		SP35_internal.SPTipoProblema2AggiungiTipoSoluzioneAutorizzatoDisapprovazione350(NomeServer, _
																				 NomeDataBase, _
																				 SwTestaDirittiEsecuzione, _
																				 SIDOrganizzazione, _
																				 SIDTipoProblema1, _
																				 SIDTipoProblema2, _
																				 SIDTipoSoluzione1, _
																				 SIDTipoSoluzione2, _
																				 SIDTipoSoluzione3)

		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
								 SP35_internal.DescrizioneErrore, _
								 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' The level-three disapproval authorisation, with ten parameters covering all three
	''' problem-type levels and three solution-type identifiers.
	''' </summary>
	Public Sub SPTipoProblema3AggiungiTipoSoluzioneAutorizzatoDisapprovazione(ByVal NomeServer As String, _
																				 ByVal NomeDataBase As String, _
																				 ByVal SwTestaDirittiEsecuzione As Boolean, _
																				 ByVal SIDOrganizzazione As Guid, _
																				 ByVal SIDTipoProblema1 As Guid, _
																				 ByVal SIDTipoProblema2 As Guid, _
																				 ByVal SIDTipoProblema3 As Guid, _
																				 ByVal SIDTipoSoluzione1 As Guid, _
																				 ByVal SIDTipoSoluzione2 As Guid, _
																				 ByVal SIDTipoSoluzione3 As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' This targets the level-three disapproval add routine. Its argument order matches the
		' level-three closing call above.
		SP35_internal.SPTipoProblema3AggiungiTipoSoluzioneAutorizzatoDisapprovazione350(NomeServer, _
																				 NomeDataBase, _
																				 SwTestaDirittiEsecuzione, _
																				 SIDOrganizzazione, _
																				 SIDTipoProblema1, _
																				 SIDTipoProblema2, _
																				 SIDTipoProblema3, _
																				 SIDTipoSoluzione1, _
																				 SIDTipoSoluzione2, _
																				 SIDTipoSoluzione3)

		' The result of the add is visible to the caller only through these copied values.
		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
								 SP35_internal.DescrizioneErrore, _
								 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' Removes solution types authorised for disapproval at level one. Its eight parameters match
	''' the level-one disapproval add method one for one.
	''' </summary>
	Public Sub SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoDisapprovazione(ByVal NomeServer As String, _
																				  ByVal NomeDataBase As String, _
																				  ByVal SwTestaDirittiEsecuzione As Boolean, _
																				  ByVal SIDOrganizzazione As Guid, _
																				  ByVal SIDTipoProblema1 As Guid, _
																				  ByVal SIDTipoSoluzione1 As Guid, _
																				  ByVal SIDTipoSoluzione2 As Guid, _
																				  ByVal SIDTipoSoluzione3 As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' Forwards to the level-one disapproval removal routine without inspecting any identifier
		' first.
		SP35_internal.SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoDisapprovazione350(NomeServer, _
																						NomeDataBase, _
																						SwTestaDirittiEsecuzione, _
																						SIDOrganizzazione, _
																						SIDTipoProblema1, _
																						SIDTipoSoluzione1, _
																						SIDTipoSoluzione2, _
																						SIDTipoSoluzione3)

		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
								 SP35_internal.DescrizioneErrore, _
								 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' The level-two disapproval removal, taking the same nine values as the corresponding add
	''' method.
	''' </summary>
	Public Sub SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoDisapprovazione(ByVal NomeServer As String, _
																				  ByVal NomeDataBase As String, _
																				  ByVal SwTestaDirittiEsecuzione As Boolean, _
																				  ByVal SIDOrganizzazione As Guid, _
																				  ByVal SIDTipoProblema1 As Guid, _
																				  ByVal SIDTipoProblema2 As Guid, _
																				  ByVal SIDTipoSoluzione1 As Guid, _
																				  ByVal SIDTipoSoluzione2 As Guid, _
																				  ByVal SIDTipoSoluzione3 As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' The level-one and level-two problem-type identifiers come first, then the three
		' solution-type identifiers.
		SP35_internal.SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoDisapprovazione350(NomeServer, _
																						NomeDataBase, _
																						SwTestaDirittiEsecuzione, _
																						SIDOrganizzazione, _
																						SIDTipoProblema1, _
																						SIDTipoProblema2, _
																						SIDTipoSoluzione1, _
																						SIDTipoSoluzione2, _
																						SIDTipoSoluzione3)

		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
								 SP35_internal.DescrizioneErrore, _
								 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' The level-three disapproval removal: the full three-level chain plus three solution
	''' identifiers, ten parameters in all.
	''' </summary>
	Public Sub SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoDisapprovazione(ByVal NomeServer As String, _
																			  ByVal NomeDataBase As String, _
																			  ByVal SwTestaDirittiEsecuzione As Boolean, _
																			  ByVal SIDOrganizzazione As Guid, _
																			  ByVal SIDTipoProblema1 As Guid, _
																			  ByVal SIDTipoProblema2 As Guid, _
																			  ByVal SIDTipoProblema3 As Guid, _
																			  ByVal SIDTipoSoluzione1 As Guid, _
																			  ByVal SIDTipoSoluzione2 As Guid, _
																			  ByVal SIDTipoSoluzione3 As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' This is the last of the solution-type calls in this file. The remaining methods handle
		' enterprise services and workstation types with a single target identifier.
		SP35_internal.SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoDisapprovazione350(NomeServer, _
																						NomeDataBase, _
																						SwTestaDirittiEsecuzione, _
																						SIDOrganizzazione, _
																						SIDTipoProblema1, _
																						SIDTipoProblema2, _
																						SIDTipoProblema3, _
																						SIDTipoSoluzione1, _
																						SIDTipoSoluzione2, _
																						SIDTipoSoluzione3)

		' The removal's outcome replaces whatever error state an earlier method left on this
		' instance.
		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
								 SP35_internal.DescrizioneErrore, _
								 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' Authorises one enterprise service for a first-level problem type. Unlike the solution-type
	''' methods, it takes a single target identifier, six parameters in all.
	''' </summary>
	Public Sub SPTipoProblema1AggiungiServizioEnterpriseAutorizzato(ByVal Server As String, _
																  ByVal DataBase As String, _
																  ByVal SwTestaDirittiEsecuzione As Boolean, _
																  ByVal Organizzazione As Guid, _
																  ByVal TipoProblema1 As Guid, _
																  ByVal ServizioEnterprise As Guid)

		' Server and DataBase are used for the version read only when the cache is empty;
		' otherwise they are only forwarded.
		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' Six arguments are forwarded to the level-one enterprise-service add routine.
		SP35_internal.SPTipoProblema1AggiungiServizioEnterpriseAutorizzato350(Server, _
																				DataBase, _
																				SwTestaDirittiEsecuzione, _
																				Organizzazione, _
																				TipoProblema1, _
																				ServizioEnterprise)

		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
								 SP35_internal.DescrizioneErrore, _
								 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' The level-two enterprise-service authorisation. It needs the level-one and level-two
	''' problem-type identifiers before the service identifier.
	''' </summary>
	Public Sub SPTipoProblema2AggiungiServizioEnterpriseAutorizzato(ByVal Server As String, _
															   ByVal DataBase As String, _
															   ByVal SwTestaDirittiEsecuzione As Boolean, _
															   ByVal Organizzazione As Guid, _
															   ByVal TipoProblema1 As Guid, _
															   ByVal TipoProblema2 As Guid, _
															   ByVal ServizioEnterprise As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' Seven arguments are passed. ServizioEnterprise comes last, after the problem-type chain.
		SP35_internal.SPTipoProblema2AggiungiServizioEnterpriseAutorizzato350(Server, _
																				DataBase, _
																				SwTestaDirittiEsecuzione, _
																				Organizzazione, _
																				TipoProblema1, _
																				TipoProblema2, _
																				ServizioEnterprise)

		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
								 SP35_internal.DescrizioneErrore, _
								 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' The level-three enterprise-service authorisation: three problem-type identifiers and one
	''' service identifier, eight parameters in all.
	''' </summary>
	Public Sub SPTipoProblema3AggiungiServizioEnterpriseAutorizzato(ByVal Server As String, _
																ByVal DataBase As String, _
																ByVal SwTestaDirittiEsecuzione As Boolean, _
																ByVal Organizzazione As Guid, _
																ByVal TipoProblema1 As Guid, _
																ByVal TipoProblema2 As Guid, _
																ByVal TipoProblema3 As Guid, _
																ByVal ServizioEnterprise As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' This forwards to the level-three enterprise-service add routine with the chain running
		' from level one to level three.
		SP35_internal.SPTipoProblema3AggiungiServizioEnterpriseAutorizzato350(Server, _
																				DataBase, _
																				SwTestaDirittiEsecuzione, _
																				Organizzazione, _
																				TipoProblema1, _
																				TipoProblema2, _
																				TipoProblema3, _
																				ServizioEnterprise)

		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
								 SP35_internal.DescrizioneErrore, _
								 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' Removes an enterprise service from a first-level problem type. The parameters are the same
	''' as for SPTipoProblema1AggiungiServizioEnterpriseAutorizzato.
	''' </summary>
	Public Sub SPTipoProblema1RimuoviServizioEnterpriseAutorizzato(ByVal Server As String, _
															  ByVal DataBase As String, _
															  ByVal SwTestaDirittiEsecuzione As Boolean, _
															  ByVal Organizzazione As Guid, _
															  ByVal TipoProblema1 As Guid, _
															  ByVal ServizioEnterprise As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' This calls the level-one removal routine. Nothing is validated here; it all happens
		' inside the SP35 routine.
		SP35_internal.SPTipoProblema1RimuoviServizioEnterpriseAutorizzato350(Server, _
																				DataBase, _
																				SwTestaDirittiEsecuzione, _
																				Organizzazione, _
																				TipoProblema1, _
																				ServizioEnterprise)

		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
								 SP35_internal.DescrizioneErrore, _
								 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' The level-two removal of an enterprise service, with seven parameters in the same order as
	''' the level-two add method.
	''' </summary>
	Public Sub SPTipoProblema2RimuoviServizioEnterpriseAutorizzato(ByVal Server As String, _
																   ByVal DataBase As String, _
																   ByVal SwTestaDirittiEsecuzione As Boolean, _
																   ByVal Organizzazione As Guid, _
																   ByVal TipoProblema1 As Guid, _
																   ByVal TipoProblema2 As Guid, _
																   ByVal ServizioEnterprise As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' The level-one identifier precedes the level-two identifier, and ServizioEnterprise
		' closes the list.
		SP35_internal.SPTipoProblema2RimuoviServizioEnterpriseAutorizzato350(Server, _
																			 DataBase, _
																			 SwTestaDirittiEsecuzione, _
																			 Organizzazione, _
																			 TipoProblema1, _
																			 TipoProblema2, _
																			 ServizioEnterprise)

		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
								 SP35_internal.DescrizioneErrore, _
								 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' The level-three removal of an enterprise service, using the full three-level problem-type
	''' chain.
	''' </summary>
	Public Sub SPTipoProblema3RimuoviServizioEnterpriseAutorizzato(ByVal Server As String, _
																   ByVal DataBase As String, _
																   ByVal SwTestaDirittiEsecuzione As Boolean, _
																   ByVal Organizzazione As Guid, _
																   ByVal TipoProblema1 As Guid, _
																   ByVal TipoProblema2 As Guid, _
																   ByVal TipoProblema3 As Guid, _
																   ByVal ServizioEnterprise As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' Eight arguments are forwarded to the level-three enterprise-service removal routine.
		SP35_internal.SPTipoProblema3RimuoviServizioEnterpriseAutorizzato350(Server, _
																			 DataBase, _
																			 SwTestaDirittiEsecuzione, _
																			 Organizzazione, _
																			 TipoProblema1, _
																			 TipoProblema2, _
																			 TipoProblema3, _
																			 ServizioEnterprise)

		' Callers read the removal's result from the values set here.
		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
								 SP35_internal.DescrizioneErrore, _
								 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' Authorises one workstation type for a first-level problem type. It has the same
	''' six-parameter shape as the level-one enterprise-service method.
	''' </summary>
	Public Sub SPTipoProblema1AggiungiTipoPostazioneAutorizzato(ByVal Server As String, _
																ByVal DataBase As String, _
																ByVal SwTestaDirittiEsecuzione As Boolean, _
																ByVal Organizzazione As Guid, _
																ByVal TipoProblema1 As Guid, _
																ByVal TipoPostazione As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' This forwards to the level-one workstation-type add routine; TipoPostazione is the last
		' argument.
		SP35_internal.SPTipoProblema1AggiungiTipoPostazioneAutorizzato350(Server, _
																		  DataBase, _
																		  SwTestaDirittiEsecuzione, _
																		  Organizzazione, _
																		  TipoProblema1, _
																		  TipoPostazione)

		' The error state is overwritten with this call's result, so read it before calling
		' another method on the same instance.
		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
				 SP35_internal.DescrizioneErrore, _
				 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' The level-two workstation-type authorisation: the level-one and level-two identifiers, then
	''' the workstation type.
	''' </summary>
	Public Sub SPTipoProblema2AggiungiTipoPostazioneAutorizzato(ByVal Server As String, _
																   ByVal DataBase As String, _
																   ByVal SwTestaDirittiEsecuzione As Boolean, _
																   ByVal Organizzazione As Guid, _
																   ByVal TipoProblema1 As Guid, _
																   ByVal TipoProblema2 As Guid, _
																   ByVal TipoPostazione As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' Seven arguments are passed in this method's own parameter order.
		SP35_internal.SPTipoProblema2AggiungiTipoPostazioneAutorizzato350(Server, _
																			 DataBase, _
																			 SwTestaDirittiEsecuzione, _
																			 Organizzazione, _
																			 TipoProblema1, _
																			 TipoProblema2, _
																			 TipoPostazione)

		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
				 SP35_internal.DescrizioneErrore, _
				 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' The level-three workstation-type authorisation, with eight parameters including all three
	''' problem-type levels.
	''' </summary>
	Public Sub SPTipoProblema3AggiungiTipoPostazioneAutorizzato(ByVal Server As String, _
																   ByVal DataBase As String, _
																   ByVal SwTestaDirittiEsecuzione As Boolean, _
																   ByVal Organizzazione As Guid, _
																   ByVal TipoProblema1 As Guid, _
																   ByVal TipoProblema2 As Guid, _
																   ByVal TipoProblema3 As Guid, _
																   ByVal TipoPostazione As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' This calls the level-three workstation-type add routine; the problem-type chain runs
		' from level one to level three.
		SP35_internal.SPTipoProblema3AggiungiTipoPostazioneAutorizzato350(Server, _
																			 DataBase, _
																			 SwTestaDirittiEsecuzione, _
																			 Organizzazione, _
																			 TipoProblema1, _
																			 TipoProblema2, _
																			 TipoProblema3, _
																			 TipoPostazione)

		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
				 SP35_internal.DescrizioneErrore, _
				 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' Removes a workstation type from a first-level problem type, taking the same six values as
	''' the matching add method.
	''' </summary>
	Public Sub SPTipoProblema1RimuoviTipoPostazioneAutorizzato(ByVal Server As String, _
																ByVal DataBase As String, _
																ByVal SwTestaDirittiEsecuzione As Boolean, _
																ByVal Organizzazione As Guid, _
																ByVal TipoProblema1 As Guid, _
																ByVal TipoPostazione As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' This forwards to the level-one workstation-type removal routine without changing any
		' argument.
		SP35_internal.SPTipoProblema1RimuoviTipoPostazioneAutorizzato350(Server, _
																			DataBase, _
																			SwTestaDirittiEsecuzione, _
																			Organizzazione, _
																			TipoProblema1, _
																			TipoPostazione)

		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
				 SP35_internal.DescrizioneErrore, _
				 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' The level-two removal of a workstation type, with seven parameters that mirror the level-two
	''' add method.
	''' </summary>
	Public Sub SPTipoProblema2RimuoviTipoPostazioneAutorizzato(ByVal Server As String, _
																   ByVal DataBase As String, _
																   ByVal SwTestaDirittiEsecuzione As Boolean, _
																   ByVal Organizzazione As Guid, _
																   ByVal TipoProblema1 As Guid, _
																   ByVal TipoProblema2 As Guid, _
																   ByVal TipoPostazione As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' The level-one and level-two identifiers come before TipoPostazione, as in the signature.
		SP35_internal.SPTipoProblema2RimuoviTipoPostazioneAutorizzato350(Server, _
																			DataBase, _
																			SwTestaDirittiEsecuzione, _
																			Organizzazione, _
																			TipoProblema1, _
																			TipoProblema2, _
																			TipoPostazione)

		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
				 SP35_internal.DescrizioneErrore, _
				 SP35_internal.NumeroErroreProcedura)

	End Sub


	''' <summary>
	''' The level-three removal of a workstation type: three problem-type identifiers followed by
	''' the workstation type.
	''' </summary>
	Public Sub SPTipoProblema3RimuoviTipoPostazioneAutorizzato(ByVal Server As String, _
																   ByVal DataBase As String, _
																   ByVal SwTestaDirittiEsecuzione As Boolean, _
																   ByVal Organizzazione As Guid, _
																   ByVal TipoProblema1 As Guid, _
																   ByVal TipoProblema2 As Guid, _
																   ByVal TipoProblema3 As Guid, _
																   ByVal TipoPostazione As Guid)

		If (VersioneRidottaDataBase_internal Is Nothing) Then
			Me.VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)
			Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
		End If

		Dim VersioneSP35_internal As Version = VersioneRidottaDataBase_internal

		Dim SP35_internal As New SP35(Me.ConnectionTimeOut_internal)

		' Eight arguments are forwarded to the level-three workstation-type removal routine.
		SP35_internal.SPTipoProblema3RimuoviTipoPostazioneAutorizzato350(Server, _
																			 DataBase, _
																			 SwTestaDirittiEsecuzione, _
																			 Organizzazione, _
																			 TipoProblema1, _
																			 TipoProblema2, _
																			 TipoProblema3, _
																			 TipoPostazione)

		' This is the last step of the method. The copied error values are the caller's only
		' indication of whether the removal succeeded.
		Me.ImpostaValoriDiErrore(SP35_internal.ErroreProcedura, _
				 SP35_internal.DescrizioneErrore, _
				 SP35_internal.NumeroErroreProcedura)

	End Sub


#End Region

End Class

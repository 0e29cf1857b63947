' Implements SQL Server CLR scalar functions that decide whether a support group, or the calling
' login through its support groups, is authorized for a problem classification made of up to three
' nested problem-type ids. The closing check first asks the database function for group assignment
' authorization, then walks the rule tables for problem types 1, 2 and 3 in order, stopping at the
' first level that fails. The two operator checks count rows of GruppiSupportoOperatori whose
' group passes the matching group function and to which the original login belongs. Each function
' reads through the context connection and builds its SQL by concatenating the id values as quoted
' literals. An exception while executing a query turns into a False result.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server
Partial Public Class UserDefinedFunctions

''' <summary>
''' Returns True when the support group described by SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2
''' and SIDGruppoSupporto may close a problem of the given classification in the organization. The
''' deepest group level supplied decides which column is matched: with SIDTipoGruppoSupporto2 null
''' it is group type 1; with only SIDGruppoSupporto null it is group type 2; otherwise it is the
''' group itself. DataAccessKind.Read is needed so the function can query through the context
''' connection.
''' </summary>
<Microsoft.SqlServer.Server.SqlFunction(DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)> _
Public Shared Function FNTipoProblemaGruppoSupportoAutorizzatoChiusura(ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema2 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema3 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoGruppoSupporto1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoGruppoSupporto2 As System.Data.SqlTypes.SqlGuid, ByVal SIDGruppoSupporto As System.Data.SqlTypes.SqlGuid) As System.Data.SqlTypes.SqlBoolean

	Dim aCommand As System.Data.SqlClient.SqlCommand = Nothing
	Dim aConnection As System.Data.SqlClient.SqlConnection
	Dim aDataReader As System.Data.SqlClient.SqlDataReader = Nothing
	Dim strSQL As String = ""
	Dim isError As Boolean = False
	Dim blnAuthorized As Boolean = False
	' Holds the id read at each level; it starts as the null GUID and is reset to it before levels
	' 2 and 3.
	Dim nID As System.Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
	Dim nCounter As Integer = 0
	' Starts False, so every path that never sets it returns False: an error in the first query or
	' the level 1 query, or a failed assignment check.
	Dim nResult As System.Data.SqlTypes.SqlBoolean = False

	'----------------------------------------------------------------------------------------------------
	'se il tipo problema 1 è nullo la funzione restituisce sempre true
	'----------------------------------------------------------------------------------------------------
	If SIDTipoProblema1 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then 

		' A null first-level problem type leaves nothing to check, so closing is allowed without
		' opening a connection.
		nResult = True

	Else

		'----------------------------------------------------------------------------------------------------
		'apre la connessione al database
		'----------------------------------------------------------------------------------------------------
		aConnection = New SqlConnection("context connection=true")
		' The context connection runs in the session that invoked the function, and the Finally
		' block below closes it on every path past this point.
		aConnection.Open()
		Try
			
		'----------------------------------------------------------------------------------------------------
		'crea lo statement
		'----------------------------------------------------------------------------------------------------
		strSQL = "select dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString & "',"
		strSQL = strSQL & "'" & SIDTipoProblema1.ToString & "',"
		strSQL = strSQL & "'" & SIDTipoProblema2.ToString & "',"
		strSQL = strSQL & "'" & SIDTipoProblema3.ToString & "',"
		strSQL = strSQL & "'" & SIDTipoGruppoSupporto1.ToString & "',"
		strSQL = strSQL & "'" & SIDTipoGruppoSupporto2.ToString & "',"
		strSQL = strSQL & "'" & SIDGruppoSupporto.ToString & "')"

		aCommand = New System.Data.SqlClient.SqlCommand(strSQL, aConnection)
		
		'----------------------------------------------------------------------------------------------------
		'verifica se la clausola è autorizzata a livello di organizzazione
		'----------------------------------------------------------------------------------------------------
		Try
			' If this throws, blnAuthorized stays False, so the level checks are skipped and the
			' result stays False.
			aDataReader = aCommand.ExecuteReader
		Catch ex As Exception
			isError = True
		End Try
			
		If isError = False Then
						
			With aDataReader
					
				' The scalar select returns a single row; only its first column is read, as the
				' assignment verdict.
				If .HasRows() = True Then
					.Read()
					nCounter = 0
					blnAuthorized = .GetBoolean(nCounter)
				End If
					
				' The reader has to be closed before the next ExecuteReader, because the
				' connection allows only one open reader at a time.
				.Close()
					
			End With
				
			'----------------------------------------------------------------------------------------------------
			'clausola autorizzata a livello di organizzazione
			'verifica a livello di tipo problema 1
			'----------------------------------------------------------------------------------------------------
			If blnAuthorized = True Then
					
				If SIDTipoProblema1 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
						
					' Picks the column to fetch from the most specific group level given. Each
					' broader level is still filtered so that it either matches the parameter or
					' holds the null GUID.
					If SIDTipoGruppoSupporto2 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
							
						strSQL = "select SIDTipoGruppoSupporto1"
						strSQL = strSQL & " from TipiProblema1GruppiSupportoAutorizzatiChiusura"
						strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
						strSQL = strSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
							
						' A stored null GUID works as a wildcard for any group type 1. The OR
						' keeps both wildcard rows and rows that match exactly.
						strSQL = strSQL & "   and (SIDTipoGruppoSupporto1 = '" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "'"
						strSQL = strSQL & " or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "')"
							
					ElseIf SIDGruppoSupporto = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
							
						' Group type 2 is known but the group is not, so the rule is fetched at
						' group type 2 depth.
						strSQL = "select SIDTipoGruppoSupporto2"
						strSQL = strSQL & " from TipiProblema1GruppiSupportoAutorizzatiChiusura"
						strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
						strSQL = strSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
							
						strSQL = strSQL & "   and (SIDTipoGruppoSupporto1 = '" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "'"
						strSQL = strSQL & " or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "')"
							
						strSQL = strSQL & "   and (SIDTipoGruppoSupporto2 = '" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "'"
						strSQL = strSQL & " or SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "')"
							
					Else
							
						' Full depth: the rule must agree on all three group levels, each one
						' either exactly or through a wildcard.
						strSQL = "select SIDGruppoSupporto"
						strSQL = strSQL & " from TipiProblema1GruppiSupportoAutorizzatiChiusura"
						strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
						strSQL = strSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
							
						strSQL = strSQL & "   and (SIDTipoGruppoSupporto1 = '" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "'"
						strSQL = strSQL & " or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "')"
							
						strSQL = strSQL & "   and (SIDTipoGruppoSupporto2 = '" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "'"
						strSQL = strSQL & " or SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "')"
							
						strSQL = strSQL & "   and (SIDGruppoSupporto = '" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "'"
						strSQL = strSQL & " or SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "')"
							
					End If
						
					' Reuses the same connection; the reader from the assignment query was closed
					' above.
					aCommand = New System.Data.SqlClient.SqlCommand(strSQL, aConnection)
						
					'----------------------------------------------------------------------------------------------------
					'verifica se la clausola è autorizzata a livello di tipo problema 1
					'----------------------------------------------------------------------------------------------------
					Try
						' If this throws, nResult keeps its initial False and levels 2 and 3 are
						' skipped.
						aDataReader = aCommand.ExecuteReader
					Catch ex As Exception
						isError = True
					End Try
						
					If isError = False Then
							
						With aDataReader
								
							' Only the first returned row is examined. Example:
							' SIDTipoGruppoSupporto2 is null and SIDTipoGruppoSupporto1 = A. The
							' filter lets through only rows holding A or the null GUID in
							' SIDTipoGruppoSupporto1, so a returned row gives True and no row
							' gives False.
							If .HasRows = True Then
								.Read()
								nCounter = 0
								nID = .GetGuid(nCounter)
								' A null GUID in the fetched column means the rule covers every
								' group at that level, so it authorizes without comparing.
								If nID = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
									nResult = True
								Else
									' Mirrors the three-way choice used to build the query,
									' comparing nID with the parameter whose column was selected.
									If SIDTipoGruppoSupporto2 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
										If nID = SIDTipoGruppoSupporto1 Then
											nResult = True
										Else
											nResult = False
										End If
									ElseIf SIDGruppoSupporto = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
										If nID = SIDTipoGruppoSupporto2 Then
											nResult = True
										Else
											nResult = False
										End If
									Else
										If nID = SIDGruppoSupporto Then
											nResult = True
										Else
											nResult = False
										End If
									End If
								End If
							Else
								' No rule row for level 1 means the classification is not
								' authorized for closing.
								nResult = False
							End If
								
							.Close()
								
						End With
							
						'----------------------------------------------------------------------------------------------------
						'clausola autorizzata a livello di tipo problema 1
						'verifica a livello di tipo problema 2
						'----------------------------------------------------------------------------------------------------
						If nResult = True Then
							' Level 2 runs only after level 1 passed and only when a second
							' problem type is given. When SIDTipoProblema2 is null, nResult keeps
							' its level 1 value.
							If SIDTipoProblema2 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
								' Clears the id read at level 1 before this level's query.
								nID = AAA_Funzioni_Visual_Basic.GUID_NULLO
								If SIDTipoGruppoSupporto2 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
									strSQL = "select SIDTipoGruppoSupporto1"
									' Level 2 rules live in their own table and are keyed by
									' problem types 1 and 2 together. The group-level filters are
									' the same as at level 1.
									strSQL = strSQL & " from TipiProblema2GruppiSupportoAutorizzatiChiusura"
									strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
									strSQL = strSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
									strSQL = strSQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
										
									strSQL = strSQL & "   and (SIDTipoGruppoSupporto1 = '" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "'"
									strSQL = strSQL & " or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "')"
										
								ElseIf SIDGruppoSupporto = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
									strSQL = "select SIDTipoGruppoSupporto2"
									strSQL = strSQL & " from TipiProblema2GruppiSupportoAutorizzatiChiusura"
									strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
									strSQL = strSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
									strSQL = strSQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
										
									strSQL = strSQL & "   and (SIDTipoGruppoSupporto1 = '" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "'"
									strSQL = strSQL & " or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "')"
										
									strSQL = strSQL & "   and (SIDTipoGruppoSupporto2 = '" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "'"
									strSQL = strSQL & " or SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "')"
										
								Else
									strSQL = "select SIDGruppoSupporto"
									strSQL = strSQL & " from TipiProblema2GruppiSupportoAutorizzatiChiusura"
									strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
									strSQL = strSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
									strSQL = strSQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
										
									strSQL = strSQL & "   and (SIDTipoGruppoSupporto1 = '" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "'"
									strSQL = strSQL & " or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "')"
										
									strSQL = strSQL & "   and (SIDTipoGruppoSupporto2 = '" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "'"
									strSQL = strSQL & " or SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "')"
										
									strSQL = strSQL & "   and (SIDGruppoSupporto = '" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "'"
									strSQL = strSQL & " or SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "')"
										
								End If
									
								aCommand = New System.Data.SqlClient.SqlCommand(strSQL, aConnection)
									
								'----------------------------------------------------------------------------------------------------
								'verifica se la clausola è autorizzata a livello di tipo problema 2
								'----------------------------------------------------------------------------------------------------
								Try
									' Level 1 has already set nResult to True, so a failure here
									' must reset it to False explicitly. Setting it also skips
									' level 3.
									aDataReader = aCommand.ExecuteReader
								Catch ex As Exception
									isError = True
									nResult = False
								End Try
									
								If isError = False Then
										
									With aDataReader
											
										If .HasRows = True Then
											.Read()
											nCounter = 0
											nID = .GetGuid(nCounter)
											' Same wildcard rule as level 1: a stored null GUID
											' accepts any group at the selected depth.
											If nID = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
												nResult = True
											Else
												If SIDTipoGruppoSupporto2 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
													If nID = SIDTipoGruppoSupporto1 Then
														nResult = True
													Else
														nResult = False
													End If
												ElseIf SIDGruppoSupporto = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
													If nID = SIDTipoGruppoSupporto2 Then
														nResult = True
													Else
														nResult = False
													End If
												Else
													If nID = SIDGruppoSupporto Then
														nResult = True
													Else
														nResult = False
													End If
												End If
											End If
										Else
											' With no level 2 rule row the result becomes False,
											' even though level 1 passed.
											nResult = False
										End If
											
										.Close()
											
									End With
								End If
							End If
						End If
							
						'----------------------------------------------------------------------------------------------------
						'clausola autorizzata a livello di tipo problema 2
						'verifica a livello di tipo problema 3
						'----------------------------------------------------------------------------------------------------
						If nResult = True Then
							' Also reached when level 2 was skipped because SIDTipoProblema2 is
							' null. In that case the query below compares SIDTipoProblema2 with
							' the null GUID string.
							If SIDTipoProblema3 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
								' Clears the id left from the previous level before querying level
								' 3.
								nID = AAA_Funzioni_Visual_Basic.GUID_NULLO
								If SIDTipoGruppoSupporto2 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
									strSQL = "select SIDTipoGruppoSupporto1"
									' Level 3 rules are keyed by all three problem types.
									strSQL = strSQL & " from TipiProblema3GruppiSupportoAutorizzatiChiusura"
									strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
									strSQL = strSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
									strSQL = strSQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
									strSQL = strSQL & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
										
									strSQL = strSQL & "   and (SIDTipoGruppoSupporto1 = '" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "'"
									strSQL = strSQL & " or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "')"
										
								ElseIf SIDGruppoSupporto = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
									strSQL = "select SIDTipoGruppoSupporto2"
									strSQL = strSQL & " from TipiProblema3GruppiSupportoAutorizzatiChiusura"
									strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
									strSQL = strSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
									strSQL = strSQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
									strSQL = strSQL & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
										
									strSQL = strSQL & "   and (SIDTipoGruppoSupporto1 = '" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "'"
									strSQL = strSQL & " or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "')"
										
									strSQL = strSQL & "   and (SIDTipoGruppoSupporto2 = '" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "'"
									strSQL = strSQL & " or SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "')"
										
								Else
									strSQL = "select SIDGruppoSupporto"
									strSQL = strSQL & " from TipiProblema3GruppiSupportoAutorizzatiChiusura"
									strSQL = strSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
									strSQL = strSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
									strSQL = strSQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
									strSQL = strSQL & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
										
									strSQL = strSQL & "   and (SIDTipoGruppoSupporto1 = '" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "'"
									strSQL = strSQL & " or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "')"
										
									strSQL = strSQL & "   and (SIDTipoGruppoSupporto2 = '" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "'"
									strSQL = strSQL & " or SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "')"
										
									strSQL = strSQL & "   and (SIDGruppoSupporto = '" & AAA_Funzioni_Visual_Basic.GUID_NULLO.ToString & "'"
									strSQL = strSQL & " or SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "')"
										
								End If
									
								aCommand = New System.Data.SqlClient.SqlCommand(strSQL, aConnection)
									
								'----------------------------------------------------------------------------------------------------
								'verifica se la clausola è autorizzata a livello di tipo problema 3
								'----------------------------------------------------------------------------------------------------
								Try
									' A failure here resets nResult to False, for the same reason
									' as at level 2.
									aDataReader = aCommand.ExecuteReader
								Catch ex As Exception
									isError = True
									nResult = False
								End Try
								If isError = False Then
									With aDataReader
										' Only the first row is checked. A null GUID in the
										' fetched column, or an exact match on the chosen
										' parameter, gives True; anything else gives False.
										If .HasRows = True Then
											.Read()
											nCounter = 0
											nID = .GetGuid(nCounter)
											If nID = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
												nResult = True
											Else
												If SIDTipoGruppoSupporto2 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
													If nID = SIDTipoGruppoSupporto1 Then
														nResult = True
													Else
														nResult = False
													End If
												ElseIf SIDGruppoSupporto = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
													If nID = SIDTipoGruppoSupporto2 Then
														nResult = True
													Else
														nResult = False
													End If
												Else
													If nID = SIDGruppoSupporto Then
														nResult = True
													Else
														nResult = False
													End If
												End If
											End If
										Else
											' No level 3 rule row means closing is refused,
											' whatever levels 1 and 2 allowed.
											nResult = False
										End If
										.Close()
									End With
								End If
							End If
						End If
					End If
				End If
			End If
		End If
		Finally
			' Runs on every path after Open, including exceptions thrown while reading values.
			aConnection.Close()
		End Try
			
	End If

	' For a null SIDTipoProblema1 this is the True set at the top; otherwise it is the verdict of
	' the last level that ran.
	Return nResult

End Function

''' <summary>
''' Returns True when at least one row of GruppiSupportoOperatori passes
''' dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione for the given classification and also
''' passes dbo.FNIsSupportGroupMember for the current login.
''' </summary>
<Microsoft.SqlServer.Server.SqlFunction(DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)> _
Public Shared Function FNTipoProblemaOperatoreAutorizzatoApprovazione(ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema2 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema3 As System.Data.SqlTypes.SqlGuid) As System.Data.SqlTypes.SqlBoolean

	Dim aCommand As System.Data.SqlClient.SqlCommand = Nothing
	Dim aConnection As System.Data.SqlClient.SqlConnection
	Dim strSQL As String = ""
	Dim isError As Boolean = False
	Dim aDataReader As System.Data.SqlClient.SqlDataReader = Nothing
	Dim nCounter As Integer = 0
	Dim nResult As System.Data.SqlTypes.SqlBoolean = False
	
	'----------------------------------------------------------------------------------------------------
	'apre la connessione al database
	'----------------------------------------------------------------------------------------------------
	aConnection = New SqlConnection("context connection=true")
	' This function has no Finally block; the connection is closed near its end.
	aConnection.Open()

	'----------------------------------------------------------------------------------------------------
	'crea lo statement
	'----------------------------------------------------------------------------------------------------
	strSQL = "select count(*)"
	strSQL = strSQL & " from GruppiSupportoOperatori"
	strSQL = strSQL & " where dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString & "',"
	strSQL = strSQL & "     '" & SIDTipoProblema1.ToString & "',"
	strSQL = strSQL & "     '" & SIDTipoProblema2.ToString & "',"
	strSQL = strSQL & "     '" & SIDTipoProblema3.ToString & "',"
	strSQL = strSQL & "     SIDTipoGruppoSupporto1,"
	strSQL = strSQL & "     SIDTipoGruppoSupporto2,"
	strSQL = strSQL & "     SIDGruppoSupporto) = 1"
	' Both functions must return 1 for the same row for it to be counted.
	strSQL = strSQL & "   and dbo.FNIsSupportGroupMember('" & SIDOrganizzazione.ToString & "',"
	strSQL = strSQL & "     SIDTipoGruppoSupporto1,"
	strSQL = strSQL & "     SIDTipoGruppoSupporto2,"
	strSQL = strSQL & "     SIDGruppoSupporto,"
	' original_login() gives the login that opened the session even under EXECUTE AS, and
	' suser_sid converts it into a SID before it is passed to the membership function.
	strSQL = strSQL & "     suser_sid(original_login())) = 1"
	
	aCommand = New System.Data.SqlClient.SqlCommand(strSQL, aConnection)

	'----------------------------------------------------------------------------------------------------
	'verifica se la clausola è autorizzata
	'----------------------------------------------------------------------------------------------------
	Try
		' If the query throws, nCounter stays 0 and the result stays False.
		aDataReader = aCommand.ExecuteReader
	Catch ex As Exception
		isError = True
	End Try
	If isError = False Then
		With aDataReader
			' count(*) always yields exactly one row, so this reads the number of qualifying rows.
			If .HasRows = True Then
				.Read()
				nCounter = .GetInt32(0)
			End If
			.Close()
		End With
		' Any positive count authorizes: for example, 0 rows gives False and 2 rows gives True.
		If nCounter > 0 Then
			nResult = True
		End If
	End If

	' Releases the context connection before returning.
	aConnection.Close()

	Return nResult

End Function

''' <summary>
''' Same as the approval check, except that the group-level test is
''' dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione. That is the same function the closing
''' check uses as its first gate.
''' </summary>
<Microsoft.SqlServer.Server.SqlFunction(DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)> _
Public Shared Function FNTipoProblemaOperatoreAutorizzatoAssegnazione(ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema2 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema3 As System.Data.SqlTypes.SqlGuid) As System.Data.SqlTypes.SqlBoolean

	Dim aCommand As System.Data.SqlClient.SqlCommand = Nothing
	Dim aConnection As System.Data.SqlClient.SqlConnection
	Dim strSQL As String = ""
	Dim isError As Boolean = False
	Dim aDataReader As System.Data.SqlClient.SqlDataReader = Nothing
	Dim nCounter As Integer = 0
	Dim nResult As System.Data.SqlTypes.SqlBoolean = False

	'----------------------------------------------------------------------------------------------------
	'Apre la connessione al database
	'----------------------------------------------------------------------------------------------------
	aConnection = New SqlConnection("context connection=true")
	' The connection is opened before the statement is built and closed just before returning.
	aConnection.Open()

	'----------------------------------------------------------------------------------------------------
	'crea lo statement
	'----------------------------------------------------------------------------------------------------
	strSQL = "select count(*)"
	strSQL = strSQL & " from GruppiSupportoOperatori"
	' Only this function name differs from the approval query. The group columns again come from
	' each GruppiSupportoOperatori row.
	strSQL = strSQL & " where dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString & "',"
	strSQL = strSQL & "     '" & SIDTipoProblema1.ToString & "',"
	strSQL = strSQL & "     '" & SIDTipoProblema2.ToString & "',"
	strSQL = strSQL & "     '" & SIDTipoProblema3.ToString & "',"
	strSQL = strSQL & "     SIDTipoGruppoSupporto1,"
	strSQL = strSQL & "     SIDTipoGruppoSupporto2,"
	strSQL = strSQL & "     SIDGruppoSupporto) = 1"
	' The membership test is tied to the login that opened the session through
	' suser_sid(original_login()).
	strSQL = strSQL & "   and dbo.FNIsSupportGroupMember('" & SIDOrganizzazione.ToString & "',"
	strSQL = strSQL & "     SIDTipoGruppoSupporto1,"
	strSQL = strSQL & "     SIDTipoGruppoSupporto2,"
	strSQL = strSQL & "     SIDGruppoSupporto,"
	strSQL = strSQL & "     suser_sid(original_login())) = 1"
	aCommand = New System.Data.SqlClient.SqlCommand(strSQL, aConnection)

	'----------------------------------------------------------------------------------------------------
	'verifica se la clausola è autorizzata
	'----------------------------------------------------------------------------------------------------
	Try
		' A failure leaves nCounter at 0, so the function returns False instead of raising the
		' error.
		aDataReader = aCommand.ExecuteReader
	Catch ex As Exception
		isError = True
	End Try
	If isError = False Then
		With aDataReader
			If .HasRows = True Then
				.Read()
				' Reads the single count value that count(*) returns.
				nCounter = .GetInt32(0)
			End If
			.Close()
		End With
		' True as soon as any one of the login's qualifying support-group rows is found.
		If nCounter > 0 Then
			nResult = True
		End If
	End If

	' Closes the context connection before returning the verdict.
	aConnection.Close()

	Return nResult

End Function

End Class

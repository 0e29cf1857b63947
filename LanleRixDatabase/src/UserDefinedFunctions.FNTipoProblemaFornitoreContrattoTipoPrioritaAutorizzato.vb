' Two SQL Server CLR scalar functions decide, through the calling session's context connection,
' whether a three-level problem type classification is authorized for an organization. Each one,
' apart from the first function's early exit when problem type 1 is GUID_NULLO, first runs a
' SELECT that calls a T-SQL scalar function and reads its boolean. It then walks levels 1, 2 and 3
' in order, querying the matching TipiProblema table for a level only while the result so far is
' True and that level's GUID differs from GUID_NULLO. The first function matches supplier,
' contract and priority rows per level, where GUID_NULLO in a row acts as a wildcard; the second
' reads a per-level flag. Both reuse one connection per call, close each reader before the next
' query, and turn a query that finds no row into a False result.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server

Partial Public Class UserDefinedFunctions

	''' <summary>
	''' Returns True at once when problem type 1 equals GUID_NULLO, without touching the database.
	''' Otherwise the result of dbo.FNTipoProblemaFornitoreContrattoAutorizzato must be True, and
	''' then each supplied level must have a matching row in its authorization table.
	''' DataAccessKind.Read is what allows the function to open the context connection and run
	''' SELECTs. SIDPriorità is not passed to the T-SQL function; priority is checked only against
	''' the level tables.
	''' </summary>
	<Microsoft.SqlServer.Server.SqlFunction(DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)>
    Public Shared Function FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato _
                           		( _
                           			ByVal SIDOrganizzazione As SqlGuid, _
                           			ByVal SIDTipoProblema1 As SqlGuid, _
                           			ByVal SIDTipoProblema2 As SqlGuid, _
                           			ByVal SIDTipoProblema3 As SqlGuid, _
                           			ByVal SIDFornitore As SqlGuid, _
                           			ByVal SIDContratto As SqlGuid, _
                           			ByVal SIDPriorità As SqlGuid _
                           		) As SqlBoolean

        ' swOK accumulates the decision and starts False, so any path that leaves before reading a
        ' row returns False. Sw records that an ExecuteReader threw; once set it is never cleared,
        ' so every later level is skipped.
        Dim swOK As SqlBoolean
        Dim CmdSql As SqlCommand
        Dim DtrDati As SqlDataReader '								DataReader 
        Dim CnsWCF As SqlConnection
        Dim SQL As String
        Dim Sw As Boolean
        ' SIDTemp receives the GUID in the first column of a level row; IntColonna is only ever 0.
        Dim SIDTemp As Guid
        Dim IntColonna As Integer

        swOK = False
        CmdSql = Nothing
        DtrDati = Nothing
        SQL = ""
        Sw = False
        SIDTemp = GUID_NULLO
        IntColonna = 0

        ' A SqlGuid comparison yields a SqlBoolean, and If takes the branch only when that value
        ' is true, so a SQL NULL argument goes to the Else branch.
        If SIDTipoProblema1 = GUID_NULLO Then
            swOK = True
        Else
            ' The context connection runs inside the caller's session. It is opened before the
            ' Try, so the Finally block only runs against a connection that opened successfully.
            CnsWCF = New SqlConnection("context connection=true")
            CnsWCF.Open()
            Try
            ' The six GUIDs are embedded as quoted text and converted by SQL Server. The priority
            ' is not among them.
            SQL = "select dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione.ToString & "',"
            SQL &= "   '" & SIDTipoProblema1.ToString & "',"
            SQL &= "   '" & SIDTipoProblema2.ToString & "',"
            SQL &= "   '" & SIDTipoProblema3.ToString & "',"
            SQL &= "   '" & SIDFornitore.ToString & "',"
            SQL &= "   '" & SIDContratto.ToString & "')"
            CmdSql = New SqlCommand(SQL, CnsWCF)
            ' The exception is swallowed: Sw is set and swOK stays False, so the function returns
            ' False without running any level query.
            Try
                DtrDati = CmdSql.ExecuteReader()
            Catch errore As Exception
                Sw = True
            End Try
            If Not Sw Then
                With DtrDati
                    ' Only the first row is read. A call that returns no row counts as not
                    ' authorized.
                    If .HasRows Then
                        .Read()
                        swOK = .GetBoolean(0)
                    Else
                        swOK = False
                    End If
                    ' The reader must be closed before the next ExecuteReader on the same
                    ' connection, because it allows only one open reader at a time.
                    .Close()
                End With
                If swOK = True AndAlso SIDTipoProblema1 <> GUID_NULLO Then
                    ' The selected column follows how far the caller specified the request. With
                    ' no contract, the supplier column is selected. With a contract but no
                    ' priority, the contract column is selected and filtered by supplier. With
                    ' both, the priority column is selected and filtered by supplier and contract.
                    ' Every filter also admits GUID_NULLO, so those rows act as wildcard entries.
                    If SIDContratto = GUID_NULLO Then
                        SQL = "select SIDFornitore"
                        SQL &= " from TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati"
                        SQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SQL &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                        SQL &= "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = '" & SIDFornitore.ToString & "')"
                    ElseIf SIDPriorità = GUID_NULLO Then
                        SQL = "select SIDContratto"
                        SQL &= " from TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati"
                        SQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SQL &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                        SQL &= "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = '" & SIDFornitore.ToString & "')"
                        SQL &= "   and (SIDContratto = '" & GUID_NULLO.ToString & "' or SIDContratto = '" & SIDContratto.ToString & "')"
                    Else
                        SQL = "select SIDPriorità"
                        SQL &= " from TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati"
                        SQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SQL &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                        SQL &= "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = '" & SIDFornitore.ToString & "')"
                        SQL &= "   and (SIDContratto = '" & GUID_NULLO.ToString & "' or SIDContratto = '" & SIDContratto.ToString & "')"
                        SQL &= "   and (SIDPriorità = '" & GUID_NULLO.ToString & "' or SIDPriorità = '" & SIDPriorità.ToString & "')"
                    End If
                    ' CmdSql is replaced with a command for the new text on the same open
                    ' connection.
                    CmdSql = New SqlCommand(SQL, CnsWCF)
                    Try
                        DtrDati = CmdSql.ExecuteReader()
                    Catch errore As Exception
                        Sw = True
                        swOK = False
                    End Try
                    If Not Sw Then
                        With DtrDati
                            If .HasRows = True Then
                                .Read()
                                IntColonna = 0
                                ' Only the first returned row is examined, and with no ORDER BY
                                ' the query leaves it to SQL Server which matching row comes
                                ' first.
                                SIDTemp = .GetGuid(IntColonna)
                                ' A GUID_NULLO value authorizes any request. Otherwise the value
                                ' must equal the caller's field, chosen by the same
                                ' contract/priority rule used to build the query. Because the
                                ' WHERE clause admits only GUID_NULLO or that requested value in
                                ' the selected column, any returned row passes. For example, with
                                ' SIDContratto = GUID_NULLO and SIDFornitore = F, a row holding F
                                ' sets swOK True, and no row reaches the False branch.
                                If SIDTemp = GUID_NULLO Then
                                    swOK = True
                                ElseIf SIDContratto = GUID_NULLO Then
                                    If SIDTemp = SIDFornitore Then
                                        swOK = True
                                    Else
                                        swOK = False
                                    End If
                                ElseIf SIDPriorità = GUID_NULLO Then
                                    If SIDTemp = SIDContratto Then
                                        swOK = True
                                    Else
                                        swOK = False
                                    End If
                                ElseIf SIDTemp = SIDPriorità Then
                                    swOK = True
                                Else
                                    swOK = False
                                End If
                            Else
                                ' With no matching row this level is not authorized, and the later
                                ' levels are skipped because each one requires swOK to be True.
                                swOK = False
                            End If
                            .Close()
                        End With
                        If swOK = True Then
                            ' Level 2 runs only when a type 2 was supplied. Otherwise swOK keeps
                            ' the level-1 result.
                            If SIDTipoProblema2 <> GUID_NULLO Then
                                ' SIDTemp is reset so no value from level 1 can be mistaken for a
                                ' level-2 read.
                                SIDTemp = GUID_NULLO
                                If SIDContratto = GUID_NULLO Then
                                    SQL = "select SIDFornitore"
                                    ' This has the same shape as the level-1 query, but the row
                                    ' key also includes both type 1 and type 2.
                                    SQL &= " from TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati"
                                    SQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    SQL &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                    SQL &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                    SQL &= "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = '" & SIDFornitore.ToString & "')"
                                ElseIf SIDPriorità = GUID_NULLO Then
                                    SQL = "select SIDContratto"
                                    SQL &= " from TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati"
                                    SQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    SQL &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                    SQL &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                    SQL &= "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = '" & SIDFornitore.ToString & "')"
                                    SQL &= "   and (SIDContratto = '" & GUID_NULLO.ToString & "' or SIDContratto = '" & SIDContratto.ToString & "')"
                                Else
                                    SQL = "select SIDPriorità"
                                    SQL &= " from TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati"
                                    SQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    SQL &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                    SQL &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                    SQL &= "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = '" & SIDFornitore.ToString & "')"
                                    SQL &= "   and (SIDContratto = '" & GUID_NULLO.ToString & "' or SIDContratto = '" & SIDContratto.ToString & "')"
                                    SQL &= "   and (SIDPriorità = '" & GUID_NULLO.ToString & "' or SIDPriorità = '" & SIDPriorità.ToString & "')"
                                End If
                                CmdSql = New SqlCommand(SQL, CnsWCF)
                                Try
                                    DtrDati = CmdSql.ExecuteReader()
                                Catch errore As Exception
                                    Sw = True
                                    swOK = False
                                End Try
                                ' If the level-2 query throws, swOK is cleared. Sw stays set, so
                                ' the level-3 result is not read either.
                                If Not Sw Then
                                    With DtrDati
                                        If .HasRows = True Then
                                            .Read()
                                            IntColonna = 0
                                            SIDTemp = .GetGuid(IntColonna)
                                            ' The decision rule is the same as at level 1:
                                            ' GUID_NULLO is a wildcard, and otherwise the value
                                            ' must equal the supplier, contract or priority
                                            ' selected by the same rule.
                                            If SIDTemp = GUID_NULLO Then
                                                swOK = True
                                            ElseIf SIDContratto = GUID_NULLO Then
                                                If SIDTemp = SIDFornitore Then
                                                    swOK = True
                                                Else
                                                    swOK = False
                                                End If
                                            ElseIf SIDPriorità = GUID_NULLO Then
                                                If SIDTemp = SIDContratto Then
                                                    swOK = True
                                                Else
                                                    swOK = False
                                                End If
                                            ElseIf SIDTemp = SIDPriorità Then
                                                swOK = True
                                            Else
                                                swOK = False
                                            End If
                                        Else
                                            ' With no level-2 row, swOK becomes False and level 3
                                            ' is skipped.
                                            swOK = False
                                        End If
                                        .Close()
                                    End With
                                End If
                            End If
                            ' This block sits outside the level-2 block, so level 3 is checked
                            ' whenever swOK is still True, even when type 2 was GUID_NULLO. In
                            ' that case the query below matches rows whose SIDTipoProblema2 equals
                            ' GUID_NULLO.
                            If swOK = True AndAlso SIDTipoProblema3 <> GUID_NULLO Then
                                SIDTemp = GUID_NULLO
                                If SIDContratto = GUID_NULLO Then
                                    SQL = "select SIDFornitore"
                                    ' The row key here includes all three problem type levels.
                                    SQL &= " from TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati"
                                    SQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    SQL &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                    SQL &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                    SQL &= "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                                    SQL &= "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = '" & SIDFornitore.ToString & "')"
                                ElseIf SIDPriorità = GUID_NULLO Then
                                    SQL = "select SIDContratto"
                                    SQL &= " from TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati"
                                    SQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    SQL &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                    SQL &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                    SQL &= "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                                    SQL &= "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = '" & SIDFornitore.ToString & "')"
                                    SQL &= "   and (SIDContratto = '" & GUID_NULLO.ToString & "' or SIDContratto = '" & SIDContratto.ToString & "')"
                                Else
                                    SQL = "select SIDPriorità"
                                    SQL &= " from TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati"
                                    SQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    SQL &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                    SQL &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                    SQL &= "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                                    SQL &= "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = '" & SIDFornitore.ToString & "')"
                                    SQL &= "   and (SIDContratto = '" & GUID_NULLO.ToString & "' or SIDContratto = '" & SIDContratto.ToString & "')"
                                    SQL &= "   and (SIDPriorità = '" & GUID_NULLO.ToString & "' or SIDPriorità = '" & SIDPriorità.ToString & "')"
                                End If
                                CmdSql = New SqlCommand(SQL, CnsWCF)
                                Try
                                    DtrDati = CmdSql.ExecuteReader()
                                Catch errore As Exception
                                    Sw = True
                                    swOK = False
                                End Try
                                ' If this query throws, swOK is cleared, so the result is False.
                                If Not Sw Then
                                    With DtrDati
                                        If .HasRows = True Then
                                            .Read()
                                            IntColonna = 0
                                            SIDTemp = .GetGuid(IntColonna)
                                            ' GUID_NULLO in the row authorizes; otherwise the
                                            ' value must equal the caller's supplier, contract or
                                            ' priority as chosen by the same rule as the earlier
                                            ' levels.
                                            If SIDTemp = GUID_NULLO Then
                                                swOK = True
                                            ElseIf SIDContratto = GUID_NULLO Then
                                                If SIDTemp = SIDFornitore Then
                                                    swOK = True
                                                Else
                                                    swOK = False
                                                End If
                                            ElseIf SIDPriorità = GUID_NULLO Then
                                                If SIDTemp = SIDContratto Then
                                                    swOK = True
                                                Else
                                                    swOK = False
                                                End If
                                            ElseIf SIDTemp = SIDPriorità Then
                                                swOK = True
                                            Else
                                                swOK = False
                                            End If
                                        Else
                                            ' With no level-3 row the final result is False, even
                                            ' when levels 1 and 2 passed.
                                            swOK = False
                                        End If
                                        .Close()
                                    End With
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            Finally
                ' The Finally block disposes the connection even when an exception escapes, for
                ' example one thrown while reading a row.
                CnsWCF.Dispose()
            End Try
        End If

        ' swOK is the AND of every level actually checked. For example, type 1 set, type 2
        ' GUID_NULLO and type 3 set requires the T-SQL call, the level-1 row and the level-3 row.
        Return swOK

    End Function

    ''' <summary>
    ''' The result of dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura
    ''' gates everything. After it, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione must
    ''' be True on each supplied level, and checking stops at the first level equal to GUID_NULLO.
    ''' Unlike the first function, type 1 equal to GUID_NULLO returns False, and type 3 is examined
    ''' only when type 2 was given. For example, gate True, level-1 flag True, level-2 flag True and
    ''' type 3 GUID_NULLO return True; a level-2 flag False returns False.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)>
    Public Shared Function FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione _
                           		( _
                           			ByVal SIDOrganizzazione As SqlGuid, _
                           			ByVal SIDTipoProblema1 As SqlGuid, _
                           			ByVal SIDTipoProblema2 As SqlGuid, _
                           			ByVal SIDTipoProblema3 As SqlGuid _
                           		) As SqlBoolean

        ' swAutorizzato holds the gate result only. swOK holds the per-level flags and starts
        ' False.
        Dim swOK As SqlBoolean
        Dim CmdSql As SqlCommand
        Dim DtrDati As SqlDataReader '								DataReader 
        Dim CnsWCF As SqlConnection
        Dim SQL As String
        Dim Sw As Boolean
        Dim swAutorizzato As Boolean

        swOK = False
        CmdSql = Nothing
        DtrDati = Nothing
        SQL = ""
        Sw = False
        swAutorizzato = False

        ' Unlike the first function, the connection is always opened, because the gate call runs
        ' for every input.
        CnsWCF = New SqlConnection("context connection=true")
        CnsWCF.Open()
        Try
        ' Four GUIDs are passed as quoted text.
        SQL = "select dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura('" & SIDOrganizzazione.ToString & "',"
        SQL &= "'" & SIDTipoProblema1.ToString & "',"
        SQL &= "'" & SIDTipoProblema2.ToString & "',"
        SQL &= "'" & SIDTipoProblema3.ToString & "')"
        CmdSql = New SqlCommand(SQL, CnsWCF)
        ' If the gate query throws, swAutorizzato stays False and nothing else runs, so the result
        ' is False.
        Try
            DtrDati = CmdSql.ExecuteReader()
        Catch errore As Exception
            Sw = True
        End Try
        If Not Sw Then
            With DtrDati
                ' With no row, the gate stays closed.
                If .HasRows Then
                    .Read()
                    swAutorizzato = .GetBoolean(0)
                End If
                .Close()
            End With
        End If
        ' An open gate alone is not enough: with type 1 equal to GUID_NULLO, swOK is never set and
        ' the result is False.
        If swAutorizzato AndAlso SIDTipoProblema1 <> GUID_NULLO Then
            ' This reads the level-1 flag for the organization and type 1.
            SQL = "select SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione"
            SQL &= " from TipiProblema1"
            SQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            CmdSql = New SqlCommand(SQL, CnsWCF)
            Try
                DtrDati = CmdSql.ExecuteReader()
            Catch errore As Exception
                Sw = True
            End Try
            If Not Sw Then
                With DtrDati
                    ' With no type-1 row, swOK keeps its initial False.
                    If .HasRows = True Then
                        .Read()
                        swOK = .GetBoolean(0)
                    End If
                    .Close()
                End With
                ' swOK is reset before querying, so a missing level-2 row yields False instead of
                ' inheriting True from level 1.
                If swOK = True AndAlso SIDTipoProblema2 <> GUID_NULLO Then
                    swOK = False
                    SQL = "select SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione"
                    SQL &= " from TipiProblema2"
                    SQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SQL &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    SQL &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                    CmdSql = New SqlCommand(SQL, CnsWCF)
                    Try
                        DtrDati = CmdSql.ExecuteReader()
                    Catch errore As Exception
                        Sw = True
                    End Try
                    ' If the level-2 query threw, swOK was already reset to False, so the result
                    ' is False.
                    If Not Sw Then
                        With DtrDati
                            If .HasRows = True Then
                                .Read()
                                swOK = .GetBoolean(0)
                            End If
                            .Close()
                        End With
                        ' This is nested inside the level-2 block, so level 3 is reached only when
                        ' type 2 was supplied and its flag is True.
                        If swOK = True AndAlso SIDTipoProblema3 <> GUID_NULLO Then
                            ' The reset makes a missing level-3 row mean not authorized.
                            swOK = False
                            SQL = "select SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione"
                            SQL &= " from TipiProblema3"
                            SQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            SQL &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                            SQL &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                            SQL &= "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                            CmdSql = New SqlCommand(SQL, CnsWCF)
                            Try
                                DtrDati = CmdSql.ExecuteReader()
                            Catch errore As Exception
                                Sw = True
                            End Try
                            With DtrDati
                                If .HasRows = True Then
                                    .Read()
                                    ' The level-3 flag alone decides the result, since every
                                    ' earlier level had to be True to get here.
                                    swOK = .GetBoolean(0)
                                End If
                                .Close()
                            End With
                        End If
                    End If
                End If
            End If
        End If
        Finally
            ' Dispose in the Finally block closes the context connection on every exit from the
            ' Try.
            CnsWCF.Dispose()
        End Try

        ' A False result covers a closed gate, a missing row and a False flag alike, so callers
        ' cannot tell these cases apart.
        Return swOK

    End Function

End Class

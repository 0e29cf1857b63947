' Five SQL Server CLR scalar functions decide whether a permission flag holds for an organization
' and a problem-type path of one to three levels, reading the flag from TipiProblema1,
' TipiProblema2 and TipiProblema3 over the in-process context connection. Each walk reads the
' level-1 flag first. It goes one level deeper only while the value read is true and the next id
' differs from GUID_NULLO, so the answer is the flag of the deepest level checked. The answer is
' false when the level-1 id is GUID_NULLO, a row is missing or a query fails. Three functions walk
' one column directly; the self-service function first asks SQL for the workstation and
' contained-hardware results and walks only if either is true, and the all-users function first
' asks for the self-service result. These nested calls are SQL text naming dbo functions, so the
' gated functions depend on the others being registered under those names.
Imports Microsoft.SqlServer.Server
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Partial Public Class UserDefinedFunctions

    ''' <summary>
    ''' Returns the SwUtilizzabileSenzaPianoOperativo flag of the deepest level reached. Example:
    ''' the level-1 row has 1, a level-2 id is given whose row has 0, and a level-3 id is given;
    ''' level 2 yields false, so TipiProblema3 is never queried and the result is false. With the
    ''' level-2 id equal to GUID_NULLO, the level-1 true is returned as is. DataAccessKind.Read is
    ''' what allows the body to run queries on the context connection.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaAutorizzazionePerUtilizzoSenzaPianoOperativo( _
                           ByVal SIDOrganizzazione As SqlGuid, _
                           ByVal SIDTipoProblema1 As SqlGuid, _
                           ByVal SIDTipoProblema2 As SqlGuid, _
                           ByVal SIDTipoProblema3 As SqlGuid) As SqlBoolean

        ' cmd and dr are replaced at every level rather than reused, each new command built on the
        ' same open connection.
        Dim cmd As SqlCommand = Nothing
        Dim myConnection As SqlConnection
        Dim szSQL As String = ""
        ' Set when ExecuteReader throws and never cleared; every deeper level sits inside a check
        ' of it, so a failed query ends the walk with Return_Value false at that point.
        Dim EseguitoConCattureErrore As Boolean = False
        Dim dr As SqlDataReader = Nothing
        ' Starts false, so a level-1 id equal to GUID_NULLO, a missing level-1 row or a failed
        ' level-1 query all return false.
        Dim Return_Value As SqlBoolean = False

        '-------------------------------------------------------------
        myConnection = New SqlConnection("context connection=true")
        ' The context connection runs inside the calling session, so no server name or credentials
        ' are needed; it is opened once here and closed once just before returning.
        myConnection.Open()
        '-------------------------------------------------------------

        '-------------------------------------------------------------------------------
        ' OPERAZIONE 1
        '-------------------------------------------------------------------------------
        If SIDTipoProblema1 <> GUID_NULLO Then
            '-------------------------------------------------------------------
            ' Verifica Primo livello
            '-------------------------------------------------------------------
            szSQL = "select SwUtilizzabileSenzaPianoOperativo"
            ' Level 1 is keyed by organization and the level-1 id only.
            szSQL = szSQL & " from TipiProblema1"
            szSQL = szSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            szSQL = szSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            '-------------------------------------------------------------------
            cmd = New SqlCommand(szSQL, myConnection)
            ' Ids go in as parameters rather than into the SQL text; AddWithValue takes the
            ' uniqueidentifier type from the SqlGuid values.
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            Try
                ' Only a failure while executing is caught; the exception is discarded and
                ' survives only as the flag.
                dr = cmd.ExecuteReader()
            Catch ex As Exception
                EseguitoConCattureErrore = True
            End Try
            '-------------------------------------------------------------------
            If Not EseguitoConCattureErrore Then
                With dr
                    ' HasRows guards Read so a missing row leaves the result false; if several
                    ' rows match, only the first one returned counts, since the query has no ORDER
                    ' BY.
                    If dr.HasRows Then
                        dr.Read()
                        ' GetBoolean reads the bit value; this call sits outside the Try, so an
                        ' exception from it does not go through the error flag.
                        Return_Value = dr.GetBoolean(0)
                    End If
                    ' The reader must be closed before the next command executes on this same
                    ' connection, which holds one open reader at a time.
                    dr.Close()
                End With
                '-------------------------------------------------------------------
                If Return_Value = True Then
                    ' A GUID_NULLO level-2 id stops the path at level 1, returning the level-1
                    ' true unchanged.
                    If SIDTipoProblema2 <> GUID_NULLO Then
                        '-------------------------------------------------------------------
                        ' Verifica Secondo livello
                        '-------------------------------------------------------------------
                        Return_Value = False
                        ' Return_Value was just reset, so a missing level-2 row or a failed query
                        ' yields false instead of keeping the level-1 true.
                        szSQL = "select SwUtilizzabileSenzaPianoOperativo"
                        szSQL = szSQL & " from TipiProblema2"
                        szSQL = szSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                        szSQL = szSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                        ' Level-2 rows are matched on organization plus both ids, so the same
                        ' level-2 id under a different level-1 parent does not match.
                        szSQL = szSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                        '-------------------------------------------------------------------
                        cmd = New SqlCommand(szSQL, myConnection)
                        cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                        cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                        Try
                            dr = cmd.ExecuteReader()
                        Catch ex As Exception
                            EseguitoConCattureErrore = True
                        End Try
                        '-------------------------------------------------------------------
                        If Not EseguitoConCattureErrore Then
                            With dr
                                If dr.HasRows Then
                                    dr.Read()
                                    ' The level-2 flag replaces the level-1 result from here on.
                                    Return_Value = dr.GetBoolean(0)
                                End If
                                dr.Close()
                            End With
                            '-------------------------------------------------------------------
                            If Return_Value = True Then
                                ' Reached only when both level 1 and level 2 read true.
                                If SIDTipoProblema3 <> GUID_NULLO Then
                                    '-------------------------------------------------------------------
                                    ' Verifica Terzo livello
                                    '-------------------------------------------------------------------
                                    Return_Value = False
                                    ' Reset again before level 3 for the same reason as before
                                    ' level 2: no row or an error must give false.
                                    szSQL = "select SwUtilizzabileSenzaPianoOperativo"
                                    szSQL = szSQL & " from TipiProblema3"
                                    szSQL = szSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                                    szSQL = szSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                    szSQL = szSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                    ' The level-3 key needs all three ids together with the
                                    ' organization.
                                    szSQL = szSQL & "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                    '-------------------------------------------------------------------
                                    cmd = New SqlCommand(szSQL, myConnection)
                                    cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                    cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                    cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                    cmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                                    Try
                                        dr = cmd.ExecuteReader()
                                    Catch ex As Exception
                                        EseguitoConCattureErrore = True
                                    End Try
                                    '-------------------------------------------------------------------
                                    If Not EseguitoConCattureErrore Then
                                        With dr
                                            If dr.HasRows Then
                                                dr.Read()
                                                ' With a level-3 id supplied and levels 1 and 2
                                                ' true, this value is the final answer.
                                                Return_Value = dr.GetBoolean(0)
                                            End If
                                            dr.Close()
                                        End With
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' No branch returns early, so every path through the walk reaches this close.
        myConnection.Close()

        '------------------------------------------------------------------------------------
        ' Ritorno il risultato
        '------------------------------------------------------------------------------------
        Return Return_Value

    End Function

    ''' <summary>
    ''' Same three-level walk over SwAutorizzatoPerPostazioni. The self-service function calls it
    ''' through SQL, so a change in its result also changes what the self-service and all-users
    ''' functions return. Example: level 1 true, level 2 true and a level-3 id equal to GUID_NULLO
    ''' give true from the level-2 row.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaAutorizzazionePerPostazioni( _
                           ByVal SIDOrganizzazione As SqlGuid, _
                           ByVal SIDTipoProblema1 As SqlGuid, _
                           ByVal SIDTipoProblema2 As SqlGuid, _
                           ByVal SIDTipoProblema3 As SqlGuid) As SqlBoolean

        Dim cmd As SqlCommand = Nothing
        Dim myConnection As SqlConnection
        Dim szSQL As String = ""
        ' Error flag shared by all three levels; once set, no later level runs.
        Dim EseguitoConCattureErrore As Boolean = False
        Dim dr As SqlDataReader = Nothing
        ' Initial false is the answer for a GUID_NULLO level-1 id, since the walk is then skipped
        ' entirely.
        Dim Return_Value As SqlBoolean = False

        '-------------------------------------------------------------
        myConnection = New SqlConnection("context connection=true")
        ' Opened once and shared by up to three sequential queries.
        myConnection.Open()
        '-------------------------------------------------------------

        '-------------------------------------------------------------------------------
        ' OPERAZIONE 1
        '-------------------------------------------------------------------------------
        If SIDTipoProblema1 <> GUID_NULLO Then
            '-------------------------------------------------------------------
            ' Verifica Primo livello
            '-------------------------------------------------------------------
            szSQL = "select SwAutorizzatoPerPostazioni"
            szSQL = szSQL & " from TipiProblema1"
            szSQL = szSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' One row per organization and level-1 id is read; the flag column here is
            ' SwAutorizzatoPerPostazioni.
            szSQL = szSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            '-------------------------------------------------------------------
            cmd = New SqlCommand(szSQL, myConnection)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            Try
                ' When this throws, Return_Value stays its initial false and the walk ends.
                dr = cmd.ExecuteReader()
            Catch ex As Exception
                EseguitoConCattureErrore = True
            End Try
            '-------------------------------------------------------------------
            If Not EseguitoConCattureErrore Then
                With dr
                    ' Without a matching row Read is skipped and the level-1 answer stays false,
                    ' which also blocks the deeper levels.
                    If dr.HasRows Then
                        dr.Read()
                        Return_Value = dr.GetBoolean(0)
                    End If
                    ' Closed before any deeper command runs on the connection.
                    dr.Close()
                End With
                '-------------------------------------------------------------------
                If Return_Value = True Then
                    ' Deeper levels are consulted only when the parent level authorizes and a
                    ' child id is present.
                    If SIDTipoProblema2 <> GUID_NULLO Then
                        '-------------------------------------------------------------------
                        ' Verifica Secondo livello
                        '-------------------------------------------------------------------
                        Return_Value = False
                        ' The reset just above means the level-2 row must itself say true for the
                        ' result to stay true.
                        szSQL = "select SwAutorizzatoPerPostazioni"
                        szSQL = szSQL & " from TipiProblema2"
                        szSQL = szSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                        szSQL = szSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                        ' All ancestors form the key, so a level-2 row belongs to exactly the
                        ' parent path passed in.
                        szSQL = szSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                        '-------------------------------------------------------------------
                        cmd = New SqlCommand(szSQL, myConnection)
                        cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                        cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                        Try
                            dr = cmd.ExecuteReader()
                        Catch ex As Exception
                            EseguitoConCattureErrore = True
                        End Try
                        '-------------------------------------------------------------------
                        If Not EseguitoConCattureErrore Then
                            With dr
                                If dr.HasRows Then
                                    dr.Read()
                                    ' A false here ends the walk; level 3 is never queried.
                                    Return_Value = dr.GetBoolean(0)
                                End If
                                dr.Close()
                            End With
                            '-------------------------------------------------------------------
                            If Return_Value = True Then
                                ' A GUID_NULLO level-3 id keeps the level-2 true as the answer.
                                If SIDTipoProblema3 <> GUID_NULLO Then
                                    '-------------------------------------------------------------------
                                    ' Verifica Terzo livello
                                    '-------------------------------------------------------------------
                                    Return_Value = False
                                    ' Reset so that only an existing, true level-3 row can give
                                    ' true.
                                    szSQL = "select SwAutorizzatoPerPostazioni"
                                    szSQL = szSQL & " from TipiProblema3"
                                    szSQL = szSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                                    szSQL = szSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                    szSQL = szSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                    ' Level-3 rows are keyed by organization and all three ids.
                                    szSQL = szSQL & "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                    '-------------------------------------------------------------------
                                    cmd = New SqlCommand(szSQL, myConnection)
                                    cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                    cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                    cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                    cmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                                    Try
                                        dr = cmd.ExecuteReader()
                                    Catch ex As Exception
                                        EseguitoConCattureErrore = True
                                    End Try
                                    '-------------------------------------------------------------------
                                    If Not EseguitoConCattureErrore Then
                                        With dr
                                            If dr.HasRows Then
                                                dr.Read()
                                                ' The level-3 flag becomes the answer.
                                                Return_Value = dr.GetBoolean(0)
                                            End If
                                            dr.Close()
                                        End With
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Every branch falls through to here, so the connection is closed once whatever depth was
        ' reached.
        myConnection.Close()

        '------------------------------------------------------------------------------------
        ' Ritorno il risultato
        '------------------------------------------------------------------------------------
        Return Return_Value

    End Function

    ''' <summary>
    ''' True only when the self-service function returns true for the same four ids and
    ''' SwAutorizzatoPerPostazioniConsentiAperturaAllUsers holds down the given path. The gate runs
    ''' first through SQL on this connection. Example: self-service true, level-1 flag 1, level-2
    ''' flag 0 gives false. The self-service function returns false for a GUID_NULLO level-1 id, so
    ''' the gate fails and this function also returns false in that case.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaAutorizzazionePerPostazioniConsentiAperturaAllUsers( _
                           ByVal SIDOrganizzazione As SqlGuid, _
                           ByVal SIDTipoProblema1 As SqlGuid, _
                           ByVal SIDTipoProblema2 As SqlGuid, _
                           ByVal SIDTipoProblema3 As SqlGuid) As SqlBoolean

        Dim cmd As SqlCommand = Nothing
        Dim myConnection As SqlConnection
        Dim szSQL As String = ""
        Dim EseguitoConCattureErrore As Boolean = False
        Dim dr As SqlDataReader = Nothing
        ' Holds the gate result first, then the walk result; the gate's true is overwritten by the
        ' reset before level 1.
        Dim Return_Value As SqlBoolean = False

        '-------------------------------------------------------------
        myConnection = New SqlConnection("context connection=true")
        ' This one connection serves the gate query and then the walk.
        myConnection.Open()
        '-------------------------------------------------------------

        '------------------------------------------------------------------------------------------------------------------
        ' Verifico se é possibile fare la primissima apertura da SelfService
        '------------------------------------------------------------------------------------------------------------------
        szSQL = "select dbo.FNTipoProblemaAutorizzazionePerPostazioniConsentiAperturaSelfService(@SIDOrganizzazione,"
        ' The gate is the self-service function called as SQL, so it walks its own flags and opens
        ' its own context connection inside this query.
        szSQL = szSQL & "@SIDTipoProblema1,"
        szSQL = szSQL & "@SIDTipoProblema2,"
        szSQL = szSQL & "@SIDTipoProblema3)"
        '-------------------------------------------------------------------
        cmd = New SqlCommand(szSQL, myConnection)
        ' The four ids are passed on unchanged, so the gate judges exactly the path this function
        ' walks.
        cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
        cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
        cmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
        Try
            ' If the gate query throws, the flag is set, Return_Value stays false and the walk
            ' below is skipped.
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            EseguitoConCattureErrore = True
        End Try
        '-------------------------------------------------------------------
        If Not EseguitoConCattureErrore Then
            With dr
                ' A select without FROM yields one row, so after a successful call this reads the
                ' gate's answer as the only column.
                If dr.HasRows Then
                    dr.Read()
                    Return_Value = dr.GetBoolean(0)
                End If
                ' Must be closed before the level-1 command runs on the same connection.
                dr.Close()
            End With
        End If

        '-------------------------------------------------------------------------------
        If Return_Value = True Then
            '-------------------------------------------------------------------------------
            ' OPERAZIONE 1
            '-------------------------------------------------------------------------------
            If SIDTipoProblema1 <> GUID_NULLO Then
                '-------------------------------------------------------------------
                ' Verifica Primo livello
                '-------------------------------------------------------------------
                Return_Value = False
                ' Return_Value was cleared just above, so the gate's true does not carry into the
                ' answer when the level-1 row is missing or its query fails.
                szSQL = "select SwAutorizzatoPerPostazioniConsentiAperturaAllUsers"
                szSQL = szSQL & " from TipiProblema1"
                szSQL = szSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                szSQL = szSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                '-------------------------------------------------------------------
                cmd = New SqlCommand(szSQL, myConnection)
                cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                Try
                    ' The error flag is still false here, since a failed gate would have left
                    ' Return_Value false and skipped this block.
                    dr = cmd.ExecuteReader()
                Catch ex As Exception
                    EseguitoConCattureErrore = True
                End Try
                '-------------------------------------------------------------------
                If Not EseguitoConCattureErrore Then
                    With dr
                        If dr.HasRows Then
                            dr.Read()
                            ' Level-1 AllUsers flag; false stops the walk.
                            Return_Value = dr.GetBoolean(0)
                        End If
                        dr.Close()
                    End With
                    '-------------------------------------------------------------------
                    If Return_Value = True Then
                        ' A GUID_NULLO level-2 id keeps the level-1 answer.
                        If SIDTipoProblema2 <> GUID_NULLO Then
                            '-------------------------------------------------------------------
                            ' Verifica Secondo livello
                            '-------------------------------------------------------------------
                            Return_Value = False
                            ' After the reset, only a true level-2 row under this level-1 parent
                            ' keeps the result true.
                            szSQL = "select SwAutorizzatoPerPostazioniConsentiAperturaAllUsers"
                            szSQL = szSQL & " from TipiProblema2"
                            szSQL = szSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                            szSQL = szSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                            szSQL = szSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                            '-------------------------------------------------------------------
                            cmd = New SqlCommand(szSQL, myConnection)
                            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                            cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                            cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                            Try
                                dr = cmd.ExecuteReader()
                            Catch ex As Exception
                                EseguitoConCattureErrore = True
                            End Try
                            '-------------------------------------------------------------------
                            If Not EseguitoConCattureErrore Then
                                With dr
                                    If dr.HasRows Then
                                        dr.Read()
                                        ' Level-2 AllUsers flag replaces the level-1 value.
                                        Return_Value = dr.GetBoolean(0)
                                    End If
                                    dr.Close()
                                End With
                                '-------------------------------------------------------------------
                                If Return_Value = True Then
                                    ' Level 3 is queried only if level 2 is true and a level-3 id
                                    ' is given.
                                    If SIDTipoProblema3 <> GUID_NULLO Then
                                        '-------------------------------------------------------------------
                                        ' Verifica Terzo livello
                                        '-------------------------------------------------------------------
                                        Return_Value = False
                                        ' Reset so that a missing level-3 row yields false.
                                        szSQL = "select SwAutorizzatoPerPostazioniConsentiAperturaAllUsers"
                                        szSQL = szSQL & " from TipiProblema3"
                                        szSQL = szSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                                        szSQL = szSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                        szSQL = szSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                        szSQL = szSQL & "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                        '-------------------------------------------------------------------
                                        cmd = New SqlCommand(szSQL, myConnection)
                                        cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                        cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                        cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                        cmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                                        Try
                                            dr = cmd.ExecuteReader()
                                        Catch ex As Exception
                                            EseguitoConCattureErrore = True
                                        End Try
                                        '-------------------------------------------------------------------
                                        If Not EseguitoConCattureErrore Then
                                            With dr
                                                If dr.HasRows Then
                                                    dr.Read()
                                                    ' The level-3 AllUsers flag is the final answer when
                                                    ' reached.
                                                    Return_Value = dr.GetBoolean(0)
                                                End If
                                                dr.Close()
                                            End With
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        End If

        ' Closed after both the gate and the walk, whichever of them ended the work.
        myConnection.Close()

        '------------------------------------------------------------------------------------
        ' Ritorno il risultato
        '------------------------------------------------------------------------------------
        Return Return_Value

    End Function

    ''' <summary>
    ''' Gates on two functions read together in one select: the walk over
    ''' SwAutorizzatoPerPostazioniConsentiAperturaSelfService runs only if the workstation function
    ''' or the contained-hardware function returns true. Example: workstation false, hardware true,
    ''' level-1 self-service flag 1 and a GUID_NULLO level-2 id give true. Both gate values false
    ''' give false without reading TipiProblema tables for this flag. The all-users function calls
    ''' this one as its own gate.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaAutorizzazionePerPostazioniConsentiAperturaSelfService( _
                           ByVal SIDOrganizzazione As SqlGuid, _
                           ByVal SIDTipoProblema1 As SqlGuid, _
                           ByVal SIDTipoProblema2 As SqlGuid, _
                           ByVal SIDTipoProblema3 As SqlGuid) As SqlBoolean

        Dim cmd As SqlCommand = Nothing
        Dim myConnection As SqlConnection
        Dim szSQL As String = ""
        Dim EseguitoConCattureErrore As Boolean = False
        Dim dr As SqlDataReader = Nothing
        Dim Return_Value As SqlBoolean = False
        ' Gate results kept apart from Return_Value, so the walk starts from false and the OR test
        ' sees both values.
        Dim SwAutorizzatoPerPostazioniConsentiAperturaSelfService As Boolean = False
        ' Stays false when the gate query fails or returns no row.
        Dim SwAutorizzatoPerPostazioniOggettiHardwareContenuti As Boolean = False

        '-------------------------------------------------------------
        myConnection = New SqlConnection("context connection=true")
        ' One connection for the combined gate query and the walk.
        myConnection.Open()
        '-------------------------------------------------------------

        '------------------------------------------------------------------------------------------------------------------
        ' Verifico se é possibile fare la primissima apertura da SelfService
        '------------------------------------------------------------------------------------------------------------------
        szSQL = "select dbo.FNTipoProblemaAutorizzazionePerPostazioni(@SIDOrganizzazione,"
        szSQL = szSQL & "@SIDTipoProblema1,"
        szSQL = szSQL & "@SIDTipoProblema2,"
        ' The trailing comma makes both functions columns of one select, so one row read yields
        ' both gate values.
        szSQL = szSQL & "@SIDTipoProblema3),"
        ' Column order in this text fixes the ordinals read below: 0 is the workstation result, 1
        ' the contained-hardware result.
        szSQL = szSQL & " dbo.FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti(@SIDOrganizzazione,"
        szSQL = szSQL & "@SIDTipoProblema1,"
        szSQL = szSQL & "@SIDTipoProblema2,"
        szSQL = szSQL & "@SIDTipoProblema3)"
        '-------------------------------------------------------------------
        cmd = New SqlCommand(szSQL, myConnection)
        ' The same four ids go to both gate functions.
        cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
        cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
        cmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
        Try
            ' A failure of either nested function fails the whole select; both gate values then
            ' stay false and the walk is skipped.
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            EseguitoConCattureErrore = True
        End Try
        '-------------------------------------------------------------------
        If Not EseguitoConCattureErrore Then
            With dr
                If dr.HasRows Then
                    dr.Read()
                    ' Workstation result from the first column.
                    SwAutorizzatoPerPostazioniConsentiAperturaSelfService = dr.GetBoolean(0)
                    ' Contained-hardware result from the second column; either one alone can open
                    ' the gate.
                    SwAutorizzatoPerPostazioniOggettiHardwareContenuti = dr.GetBoolean(1)
                End If
                ' Closed before the walk issues its first command on this connection.
                dr.Close()
            End With
        End If

        '-------------------------------------------------------------------------------
        If SwAutorizzatoPerPostazioniConsentiAperturaSelfService Or SwAutorizzatoPerPostazioniOggettiHardwareContenuti Then
            '-------------------------------------------------------------------------------
            ' OPERAZIONE 1
            '-------------------------------------------------------------------------------
            If SIDTipoProblema1 <> GUID_NULLO Then
                '-------------------------------------------------------------------
                ' Verifica Primo livello
                '-------------------------------------------------------------------
                szSQL = "select SwAutorizzatoPerPostazioniConsentiAperturaSelfService"
                ' Unlike the all-users walk, Return_Value is not reset before level 1; it is still
                ' its initial false because the gate values were stored in separate variables.
                szSQL = szSQL & " from TipiProblema1"
                szSQL = szSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                szSQL = szSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                '-------------------------------------------------------------------
                cmd = New SqlCommand(szSQL, myConnection)
                cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                Try
                    ' The error flag is false here, since a failed gate query would have left both
                    ' gate values false.
                    dr = cmd.ExecuteReader()
                Catch ex As Exception
                    EseguitoConCattureErrore = True
                End Try
                '-------------------------------------------------------------------
                If Not EseguitoConCattureErrore Then
                    With dr
                        If dr.HasRows Then
                            dr.Read()
                            ' Level-1 self-service flag; a missing row leaves false and stops the
                            ' walk.
                            Return_Value = dr.GetBoolean(0)
                        End If
                        dr.Close()
                    End With
                    '-------------------------------------------------------------------
                    If Return_Value = True Then
                        ' A GUID_NULLO level-2 id returns the level-1 value.
                        If SIDTipoProblema2 <> GUID_NULLO Then
                            '-------------------------------------------------------------------
                            ' Verifica Secondo livello
                            '-------------------------------------------------------------------
                            Return_Value = False
                            ' After the reset, the level-2 row must exist and be true to keep the
                            ' result true.
                            szSQL = "select SwAutorizzatoPerPostazioniConsentiAperturaSelfService"
                            szSQL = szSQL & " from TipiProblema2"
                            szSQL = szSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                            szSQL = szSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                            szSQL = szSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                            '-------------------------------------------------------------------
                            cmd = New SqlCommand(szSQL, myConnection)
                            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                            cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                            cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                            Try
                                dr = cmd.ExecuteReader()
                            Catch ex As Exception
                                EseguitoConCattureErrore = True
                            End Try
                            '-------------------------------------------------------------------
                            If Not EseguitoConCattureErrore Then
                                With dr
                                    If dr.HasRows Then
                                        dr.Read()
                                        ' Level-2 self-service flag replaces the level-1 value.
                                        Return_Value = dr.GetBoolean(0)
                                    End If
                                    dr.Close()
                                End With
                                '-------------------------------------------------------------------
                                If Return_Value = True Then
                                    ' Level 3 runs only under a true level 2 with a level-3 id
                                    ' present.
                                    If SIDTipoProblema3 <> GUID_NULLO Then
                                        '-------------------------------------------------------------------
                                        ' Verifica Terzo livello
                                        '-------------------------------------------------------------------
                                        Return_Value = False
                                        ' Reset so that only a true level-3 row gives true.
                                        szSQL = "select SwAutorizzatoPerPostazioniConsentiAperturaSelfService"
                                        szSQL = szSQL & " from TipiProblema3"
                                        szSQL = szSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                                        szSQL = szSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                        szSQL = szSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                        szSQL = szSQL & "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                        '-------------------------------------------------------------------
                                        cmd = New SqlCommand(szSQL, myConnection)
                                        cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                        cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                        cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                        cmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                                        Try
                                            dr = cmd.ExecuteReader()
                                        Catch ex As Exception
                                            EseguitoConCattureErrore = True
                                        End Try
                                        '-------------------------------------------------------------------
                                        If Not EseguitoConCattureErrore Then
                                            With dr
                                                If dr.HasRows Then
                                                    dr.Read()
                                                    ' The level-3 self-service flag is the final answer
                                                    ' when reached.
                                                    Return_Value = dr.GetBoolean(0)
                                                End If
                                                dr.Close()
                                            End With
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        End If

        ' Closed after the gate and the walk; no branch leaves earlier.
        myConnection.Close()

        '------------------------------------------------------------------------------------
        ' Ritorno il risultato
        '------------------------------------------------------------------------------------
        Return Return_Value

    End Function

    ''' <summary>
    ''' Same three-level walk over SwAutorizzatoPerPostazioniOggettiHardwareContenuti. In the
    ''' self-service gate a true here is enough even when the workstation flag is false. Example:
    ''' level-1 flag 1 with level-2 and level-3 ids both GUID_NULLO returns true without querying
    ''' TipiProblema2 or TipiProblema3.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti( _
                           ByVal SIDOrganizzazione As SqlGuid, _
                           ByVal SIDTipoProblema1 As SqlGuid, _
                           ByVal SIDTipoProblema2 As SqlGuid, _
                           ByVal SIDTipoProblema3 As SqlGuid) As SqlBoolean

        Dim cmd As SqlCommand = Nothing
        Dim myConnection As SqlConnection
        Dim szSQL As String = ""
        ' Any failed level sets this flag and ends the walk with false.
        Dim EseguitoConCattureErrore As Boolean = False
        Dim dr As SqlDataReader = Nothing
        ' Initial false covers the GUID_NULLO level-1 case and a missing level-1 row.
        Dim Return_Value As SqlBoolean = False

        '-------------------------------------------------------------
        myConnection = New SqlConnection("context connection=true")
        ' Shared by up to three sequential queries, each reader closed before the next.
        myConnection.Open()
        '-------------------------------------------------------------

        '-------------------------------------------------------------------------------
        ' OPERAZIONE 1
        '-------------------------------------------------------------------------------
        If SIDTipoProblema1 <> GUID_NULLO Then
            '-------------------------------------------------------------------
            ' Verifica Primo livello
            '-------------------------------------------------------------------
            szSQL = "select SwAutorizzatoPerPostazioniOggettiHardwareContenuti"
            szSQL = szSQL & " from TipiProblema1"
            szSQL = szSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Level-1 lookup on organization and level-1 id.
            szSQL = szSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            '-------------------------------------------------------------------
            cmd = New SqlCommand(szSQL, myConnection)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            Try
                ' A failure here returns false, since Return_Value has not been set yet.
                dr = cmd.ExecuteReader()
            Catch ex As Exception
                EseguitoConCattureErrore = True
            End Try
            '-------------------------------------------------------------------
            If Not EseguitoConCattureErrore Then
                With dr
                    ' No row means no Read and a false answer.
                    If dr.HasRows Then
                        dr.Read()
                        Return_Value = dr.GetBoolean(0)
                    End If
                    ' Closed before the next command executes on this connection.
                    dr.Close()
                End With
                '-------------------------------------------------------------------
                If Return_Value = True Then
                    ' A GUID_NULLO level-2 id returns the level-1 true unchanged.
                    If SIDTipoProblema2 <> GUID_NULLO Then
                        '-------------------------------------------------------------------
                        ' Verifica Secondo livello
                        '-------------------------------------------------------------------
                        Return_Value = False
                        ' Reset above, so a missing level-2 row gives false.
                        szSQL = "select SwAutorizzatoPerPostazioniOggettiHardwareContenuti"
                        szSQL = szSQL & " from TipiProblema2"
                        szSQL = szSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                        szSQL = szSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                        szSQL = szSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                        '-------------------------------------------------------------------
                        cmd = New SqlCommand(szSQL, myConnection)
                        cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                        cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                        Try
                            dr = cmd.ExecuteReader()
                        Catch ex As Exception
                            EseguitoConCattureErrore = True
                        End Try
                        '-------------------------------------------------------------------
                        If Not EseguitoConCattureErrore Then
                            With dr
                                If dr.HasRows Then
                                    dr.Read()
                                    ' Level-2 value replaces the level-1 value.
                                    Return_Value = dr.GetBoolean(0)
                                End If
                                dr.Close()
                            End With
                            '-------------------------------------------------------------------
                            If Return_Value = True Then
                                ' Level 3 is queried only under a true level 2.
                                If SIDTipoProblema3 <> GUID_NULLO Then
                                    '-------------------------------------------------------------------
                                    ' Verifica Terzo livello
                                    '-------------------------------------------------------------------
                                    Return_Value = False
                                    ' Reset so that only a true level-3 row keeps the answer true.
                                    szSQL = "select SwAutorizzatoPerPostazioniOggettiHardwareContenuti"
                                    szSQL = szSQL & " from TipiProblema3"
                                    szSQL = szSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                                    szSQL = szSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                    szSQL = szSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                    szSQL = szSQL & "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                    '-------------------------------------------------------------------
                                    cmd = New SqlCommand(szSQL, myConnection)
                                    cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                    cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                    cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                    cmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                                    Try
                                        dr = cmd.ExecuteReader()
                                    Catch ex As Exception
                                        EseguitoConCattureErrore = True
                                    End Try
                                    '-------------------------------------------------------------------
                                    If Not EseguitoConCattureErrore Then
                                        With dr
                                            If dr.HasRows Then
                                                dr.Read()
                                                ' The level-3 flag becomes the answer.
                                                Return_Value = dr.GetBoolean(0)
                                            End If
                                            dr.Close()
                                        End With
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Reached by every branch, so the connection is closed once whatever depth the walk
        ' reached.
        myConnection.Close()

        '------------------------------------------------------------------------------------
        ' Ritorno il risultato
        '------------------------------------------------------------------------------------
        Return Return_Value

    End Function

End Class

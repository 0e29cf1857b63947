' Implements three SQL Server CLR scalar functions that decide whether a flag allows a problem
' type for an organization, given as up to three nested level identifiers. Each function walks the
' levels in order, reading the flag from TipiProblema1, TipiProblema2 and TipiProblema3 with a key
' that grows by one identifier per level. It goes on only while the flag read so far is True and
' the next identifier is not GUID_NULLO, so the answer is the flag of the deepest level supplied.
' The first function begins with a usage check through the database function
' dbo.FNTipoProblemaAutorizzazionePerUtilizzoConFornitoreEContratto, whose name matches the second
' method here, and only then walks its own flag. All three read through the caller's context
' connection and close each reader before sending the next command; a failed query or a missing
' row gives False.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server


Partial Public Class UserDefinedFunctions


#Region "Funzioni tabella TipiProblema"


#Region "StoredProcedure"


#End Region

#Region "UserDefinedFunctions"

    ''' <summary>
    ''' Returns True only when the usage check returns True and
    ''' SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto is True at every supplied level up to the
    ''' first GUID_NULLO one; DataAccessKind.Read is what allows a SqlFunction to query tables.
    ''' Example: check True, level one True, level two False, level three given → False, and level
    ''' three is never read. If the check returns True while SIDTipoProblema1 is GUID_NULLO, the
    ''' check's result is returned unchanged.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaAutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoProblema1 As SqlGuid, ByVal SIDTipoProblema2 As SqlGuid, ByVal SIDTipoProblema3 As SqlGuid) As SqlBoolean
        ' ritorna SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto del tipo problema se:
        ' - SwUtilizzabileConFornitoreEContratto del tipo problema e' vero
        ' e se sono valorizzati SIDTipoProblema1, SIDTipoProblema2 e SIDTipoProblema3
        Dim cmdCommand As SqlCommand = Nothing
        Dim cnConnection As SqlConnection
        Dim strQuery As String = ""
        Dim sdrReader As SqlDataReader = Nothing
        ' Starts as False, so a failure of the first query, which leaves it untouched, yields
        ' False.
        Dim sbRitorno As SqlBoolean = False
        ' Set by any failed ExecuteReader and never reset; once True, every later step is skipped
        ' and the current sbRitorno is returned, which each level has already cleared to False
        ' before its query.
        Dim swErrore As Boolean = False

        ' The context connection reuses the session of the calling statement, so it needs no
        ' credentials and runs inside the caller's work.
        cnConnection = New SqlConnection("context connection=true")
        ' Opened before the Try, so if Open throws, the Finally block does not run and there is no
        ' open connection to dispose.
        cnConnection.Open()
        Try

        ' verifico se il tipo problema e' utilizzabile con fornitore e contratto
        strQuery = "select dbo.FNTipoProblemaAutorizzazionePerUtilizzoConFornitoreEContratto(@SIDOrganizzazione,"
        ' The usage check runs as a SQL call to the database function, so its single boolean
        ' column is read the same way as the table flags below.
        strQuery += " @SIDTipoProblema1,"
        strQuery += " @SIDTipoProblema2,"
        strQuery += " @SIDTipoProblema3)"
        cmdCommand = New SqlCommand(strQuery, cnConnection)
        ' AddWithValue sends the SqlGuid values as typed parameters, so the identifiers are never
        ' pasted into the SQL text.
        cmdCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        cmdCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
        cmdCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
        cmdCommand.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
        ' Only ExecuteReader is guarded: a failure here is recorded in swErrore instead of being
        ' raised, and the function then returns False.
        Try
            sdrReader = cmdCommand.ExecuteReader()
        Catch eccErrore As Exception
            swErrore = True
        End Try
        If Not swErrore Then
            With sdrReader
                ' A scalar select yields one row; the HasRows test keeps an empty result at False,
                ' and GetBoolean reads the first column of the first row only.
                If .HasRows Then
                    .Read()
                    sbRitorno = .GetBoolean(0)
                Else
                    sbRitorno = False
                End If
                ' Closed before any further command, because the connection cannot run another
                ' command while this reader is open.
                .Close()
            End With
            ' Cleared so the Finally block does not close the same reader a second time.
            sdrReader = Nothing

            ' Continues only when the usage check passed; a False or failed check is returned as
            ' it is.
            If sbRitorno = True Then
               ' If tests the SqlBoolean result of the comparison, so a NULL identifier, which
               ' compares as Null, is handled like GUID_NULLO: the level is skipped and the
               ' check's True becomes the result.
               If SIDTipoProblema1 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                    ' Cleared before the query, so a missing row or a failed query at this level
                    ' returns False instead of the earlier True.
                    sbRitorno = False
                    ' verifico se esiste una autorizzazione sul TipoProblema1
                    strQuery = "select SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto"
                    strQuery += " from TipiProblema1"
                    strQuery += " where SIDOrganizzazione = @SIDOrganizzazione"
                    ' Level-one rows are keyed by organization and first identifier only.
                    strQuery += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                    cmdCommand = New SqlCommand(strQuery, cnConnection)
                    cmdCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    cmdCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                    Try
                        sdrReader = cmdCommand.ExecuteReader()
                    Catch eccErrore As Exception
                        swErrore = True
                    End Try
                    If Not swErrore Then
                        With sdrReader
                            If .HasRows Then
                                .Read()
                                ' This flag is the result unless level two is supplied, in which
                                ' case it only decides whether level two is read.
                                sbRitorno = .GetBoolean(0)
                            Else
                                sbRitorno = False
                            End If
                            .Close()
                        End With
                        sdrReader = Nothing

                        If sbRitorno = True Then
                            ' Level two is read only when level one allowed it; a GUID_NULLO or
                            ' NULL second identifier ends the walk with level one's True.
                            If SIDTipoProblema2 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                sbRitorno = False
                                ' verifico se esiste una autorizzazione sul TipoProblema2
                                strQuery = "select SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto"
                                strQuery += " from TipiProblema2"
                                strQuery += " where SIDOrganizzazione = @SIDOrganizzazione"
                                ' Level-two rows are found under their parent level-one identifier
                                ' as well, so a level-two identifier paired with a different level
                                ' one finds no row and gives False.
                                strQuery += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                strQuery += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                cmdCommand = New SqlCommand(strQuery, cnConnection)
                                cmdCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                cmdCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                cmdCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                Try
                                    sdrReader = cmdCommand.ExecuteReader()
                                Catch eccErrore As Exception
                                    swErrore = True
                                End Try
                                If Not swErrore Then
                                    With sdrReader
                                        If .HasRows Then
                                            .Read()
                                            sbRitorno = .GetBoolean(0)
                                        Else
                                            sbRitorno = False
                                        End If
                                        .Close()
                                    End With
                                    sdrReader = Nothing

                                    If sbRitorno = True Then
                                        ' Level three is consulted only when levels one and two
                                        ' were both supplied and True; a third identifier given
                                        ' while the second is GUID_NULLO is ignored.
                                        If SIDTipoProblema3 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                            sbRitorno = False
                                            ' verifico se esiste una autorizzazione sul TipoProblema3
                                            strQuery = "select SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto"
                                            strQuery += " from TipiProblema3"
                                            strQuery += " where SIDOrganizzazione = @SIDOrganizzazione"
                                            strQuery += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                            strQuery += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                            ' The full three-part key is required, so a
                                            ' level-three row counts only under its own level-one
                                            ' and level-two parents.
                                            strQuery += "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                            cmdCommand = New SqlCommand(strQuery, cnConnection)
                                            cmdCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                            cmdCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                            cmdCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                            cmdCommand.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                                            Try
                                                sdrReader = cmdCommand.ExecuteReader()
                                            Catch eccErrore As Exception
                                                swErrore = True
                                            End Try
                                            If Not swErrore Then
                                                With sdrReader
                                                    If .HasRows Then
                                                        .Read()
                                                        ' This last flag is the final result. Example:
                                                        ' levels one and two True, level three False →
                                                        ' False.
                                                        sbRitorno = .GetBoolean(0)
                                                    Else
                                                        sbRitorno = False
                                                    End If
                                                    .Close()
                                                End With
                                                sdrReader = Nothing
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' Returning inside the Try still runs the Finally block before the value reaches SQL
        ' Server.
        Return sbRitorno
        Finally
            ' Closes a reader left open when an exception escaped after ExecuteReader, for example
            ' when GetBoolean meets a NULL flag column; that exception still reaches the caller.
            If sdrReader IsNot Nothing Then sdrReader.Close()
            ' Disposing releases this call's context connection on every path, including a
            ' propagated exception.
            cnConnection.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Returns SwUtilizzabileConFornitoreEContratto of the deepest supplied level. The walk stops
    ''' at the first GUID_NULLO or NULL identifier, or at the first False flag. When
    ''' SIDTipoProblema1 is GUID_NULLO, no query runs and the result is False. Example: level one
    ''' True, level two GUID_NULLO, level three set → True from level one alone.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaAutorizzazionePerUtilizzoConFornitoreEContratto(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoProblema1 As SqlGuid, ByVal SIDTipoProblema2 As SqlGuid, ByVal SIDTipoProblema3 As SqlGuid) As SqlBoolean
        ' ritorna SwUtilizzabileConFornitoreEContratto del tipo problema se sono valorizzati SIDTipoProblema1, SIDTipoProblema2 e SIDTipoProblema3
        Dim cmdCommand As SqlCommand = Nothing
        Dim cnConnection As SqlConnection
        Dim strQuery As String = ""
        Dim sdrReader As SqlDataReader = Nothing
        ' Level one does not clear this before its query, so the initial False is what a missing
        ' level-one row or a failed level-one query returns.
        Dim sbRitorno As SqlBoolean = False
        Dim swErrore As Boolean = False

        cnConnection = New SqlConnection("context connection=true")
        ' Opened outside the Try, as in the function above, so a failed Open leaves nothing for
        ' the Finally block.
        cnConnection.Open()
        Try

        ' This guard decides whether any database access happens at all.
        If SIDTipoProblema1 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
            ' verifico se esiste una autorizzazione sul TipoProblema1
            strQuery = "select SwUtilizzabileConFornitoreEContratto"
            strQuery += " from TipiProblema1"
            strQuery += " where SIDOrganizzazione = @SIDOrganizzazione"
            strQuery += "   and SIDTipoProblema1 = @SIDTipoProblema1"
            cmdCommand = New SqlCommand(strQuery, cnConnection)
            cmdCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            cmdCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            Try
                sdrReader = cmdCommand.ExecuteReader()
            Catch eccErrore As Exception
                swErrore = True
            End Try
            If Not swErrore Then
                With sdrReader
                    ' There is no Else: with no row, sbRitorno keeps its prior value, which is the
                    ' initial False at level one and, at levels two and three, the False set just
                    ' before the query.
                    If .HasRows Then
                        .Read()
                        sbRitorno = .GetBoolean(0)
                    End If
                    ' Closed before the next command, since only one open reader is possible on
                    ' this connection.
                    .Close()
                End With
                sdrReader = Nothing

                If sbRitorno = True Then
                    ' A GUID_NULLO or NULL second identifier leaves level one's True as the
                    ' answer.
                    If SIDTipoProblema2 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                        ' Cleared so that a missing or failed level-two lookup overrides the True
                        ' from level one.
                        sbRitorno = False
                        ' verifico se esiste una autorizzazione sul TipoProblema2
                        strQuery = "select SwUtilizzabileConFornitoreEContratto"
                        strQuery += " from TipiProblema2"
                        strQuery += " where SIDOrganizzazione = @SIDOrganizzazione"
                        ' The level-two lookup keeps the level-one identifier in its key, so the
                        ' pair must exist together.
                        strQuery += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                        strQuery += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                        cmdCommand = New SqlCommand(strQuery, cnConnection)
                        cmdCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        cmdCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                        cmdCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                        Try
                            sdrReader = cmdCommand.ExecuteReader()
                        Catch eccErrore As Exception
                            swErrore = True
                        End Try
                        If Not swErrore Then
                            With sdrReader
                                If .HasRows Then
                                    .Read()
                                    sbRitorno = .GetBoolean(0)
                                End If
                                .Close()
                            End With
                            sdrReader = Nothing

                            If sbRitorno = True Then
                                ' Level three is reached only after levels one and two both
                                ' returned True.
                                If SIDTipoProblema3 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                    sbRitorno = False
                                    ' verifico se esiste una autorizzazione sul TipoProblema3
                                    strQuery = "select SwUtilizzabileConFornitoreEContratto"
                                    strQuery += " from TipiProblema3"
                                    strQuery += " where SIDOrganizzazione = @SIDOrganizzazione"
                                    strQuery += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                    strQuery += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                    strQuery += "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                    cmdCommand = New SqlCommand(strQuery, cnConnection)
                                    cmdCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                    cmdCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                    cmdCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                    cmdCommand.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                                    Try
                                        sdrReader = cmdCommand.ExecuteReader()
                                    Catch eccErrore As Exception
                                        swErrore = True
                                    End Try
                                    If Not swErrore Then
                                        With sdrReader
                                            If .HasRows Then
                                                .Read()
                                                ' A True here therefore means all three levels
                                                ' returned True.
                                                sbRitorno = .GetBoolean(0)
                                            End If
                                            .Close()
                                        End With
                                        sdrReader = Nothing
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' The Finally block below still runs before this value is returned.
        Return sbRitorno
        Finally
            ' Only the connection is disposed; on the normal path each reader was closed and
            ' cleared right after its read.
            cnConnection.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Same level-by-level walk as the function above, with the same results for GUID_NULLO, NULL,
    ''' missing or failed input, but it reads SwUtilizzabileSenzaFornitoreEContratto. Example: level
    ''' one True, level two False → False, and level three is not read.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
Public Shared Function FNTipoProblemaAutorizzazionePerUtilizzoSenzaFornitoreEContratto(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoProblema1 As SqlGuid, ByVal SIDTipoProblema2 As SqlGuid, ByVal SIDTipoProblema3 As SqlGuid) As SqlBoolean
        ' ritorna SwUtilizzabileSenzaFornitoreEContratto del tipo problema se sono valorizzati SIDTipoProblema1, SIDTipoProblema2 e SIDTipoProblema3
        Dim cmdCommand As SqlCommand = Nothing
        Dim cnConnection As SqlConnection
        Dim strQuery As String = ""
        Dim sdrReader As SqlDataReader = Nothing
        ' Starts False, so an unset first level, a missing level-one row or a failed first query
        ' all return False.
        Dim sbRitorno As SqlBoolean = False
        Dim swErrore As Boolean = False

        cnConnection = New SqlConnection("context connection=true")
        cnConnection.Open()
        Try

        ' No query runs when the first identifier is GUID_NULLO or NULL.
        If SIDTipoProblema1 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
            ' verifico se esiste una autorizzazione sul TipoProblema1
            strQuery = "select SwUtilizzabileSenzaFornitoreEContratto"
            strQuery += " from TipiProblema1"
            strQuery += " where SIDOrganizzazione = @SIDOrganizzazione"
            strQuery += "   and SIDTipoProblema1 = @SIDTipoProblema1"
            cmdCommand = New SqlCommand(strQuery, cnConnection)
            cmdCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            cmdCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            Try
                sdrReader = cmdCommand.ExecuteReader()
            Catch eccErrore As Exception
                swErrore = True
            End Try
            If Not swErrore Then
                With sdrReader
                    ' Without a row the value stays False, because nothing before this point has
                    ' set it to True.
                    If .HasRows Then
                        .Read()
                        sbRitorno = .GetBoolean(0)
                    End If
                    .Close()
                End With
                sdrReader = Nothing

                If sbRitorno = True Then
                    ' Level one's True is the answer when the second identifier is not supplied.
                    If SIDTipoProblema2 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                        ' Cleared so a missing level-two row turns the earlier True into False.
                        sbRitorno = False
                        ' verifico se esiste una autorizzazione sul TipoProblema2
                        strQuery = "select SwUtilizzabileSenzaFornitoreEContratto"
                        strQuery += " from TipiProblema2"
                        strQuery += " where SIDOrganizzazione = @SIDOrganizzazione"
                        strQuery += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                        strQuery += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                        cmdCommand = New SqlCommand(strQuery, cnConnection)
                        cmdCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        cmdCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                        cmdCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                        Try
                            sdrReader = cmdCommand.ExecuteReader()
                        Catch eccErrore As Exception
                            swErrore = True
                        End Try
                        If Not swErrore Then
                            With sdrReader
                                If .HasRows Then
                                    .Read()
                                    sbRitorno = .GetBoolean(0)
                                End If
                                .Close()
                            End With
                            sdrReader = Nothing

                            If sbRitorno = True Then
                                ' Reached only with levels one and two both True.
                                If SIDTipoProblema3 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                    sbRitorno = False
                                    ' verifico se esiste una autorizzazione sul TipoProblema3
                                    strQuery = "select SwUtilizzabileSenzaFornitoreEContratto"
                                    strQuery += " from TipiProblema3"
                                    strQuery += " where SIDOrganizzazione = @SIDOrganizzazione"
                                    strQuery += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                    strQuery += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                    ' All three identifiers must match one row of TipiProblema3
                                    ' together.
                                    strQuery += "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                    cmdCommand = New SqlCommand(strQuery, cnConnection)
                                    cmdCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                    cmdCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                    cmdCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                    cmdCommand.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                                    Try
                                        sdrReader = cmdCommand.ExecuteReader()
                                    Catch eccErrore As Exception
                                        swErrore = True
                                    End Try
                                    If Not swErrore Then
                                        With sdrReader
                                            If .HasRows Then
                                                .Read()
                                                ' Final flag: True only when all three levels
                                                ' returned True.
                                                sbRitorno = .GetBoolean(0)
                                            End If
                                            .Close()
                                        End With
                                        sdrReader = Nothing
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' sbRitorno is returned after the Finally block disposes the connection.
        Return sbRitorno
        Finally
            ' Disposed on every path once Open has succeeded.
            cnConnection.Dispose()
        End Try

    End Function


#End Region

#End Region

End Class

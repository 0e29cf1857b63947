' Provides SQL Server CLR scalar functions that decide, for an organization and a three-level
' problem type, whether the connected user may close a problem and whether hardware objects,
' self-service opening and opening for all users are allowed. Each function opens the in-process
' context connection, builds T-SQL text with the GUID arguments inlined as quoted literals, reads
' one value and closes the connection. The three hardware checks form a chain through SQL: the
' all-users check first calls the self-service function, which first calls the base hardware
' function, so a flag only counts when every earlier check passed. Within a check, the levels are
' walked from 1 down to the first level whose GUID is the null GUID, and a False flag, a missing
' row or a failed query at any walked level yields False.
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server

Partial Public Class UserDefinedFunctions


#Region "3.0 - Operations"

    ''' <summary>
    ''' se ritorna true l'utente connesso può chiudere il problema
    ''' ci possono essere più gruppi di supporto autorizzati alla chiusura,
    ''' quindi almeno uno dei gruppi di supporto autorizzati alla chiusura 
    ''' devono avere il supporto operatore.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaOperatoreAutorizzatoChiusura(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoProblema1 As SqlGuid, ByVal SIDTipoProblema2 As SqlGuid, ByVal SIDTipoProblema3 As SqlGuid) As SqlBoolean

        'variabili interne
        Dim cmdLocal As SqlClient.SqlCommand
        Dim cnlocal As SqlClient.SqlConnection
        Dim strSQL As String
        Dim blError As Boolean
        Dim drlocal As SqlClient.SqlDataReader
        Dim intCount As Integer

        ' Defaulting to False means that any path not reaching the count test, including a failed
        ' query, denies closing.
        FNTipoProblemaOperatoreAutorizzatoChiusura = False

        'inizializzazioni
        cmdLocal = Nothing
        drlocal = Nothing
        strSQL = ""
        blError = False
        intCount = 0

        'apre la connessione
        cnlocal = New SqlClient.SqlConnection("context connection=true")
        ' A context connection reuses the calling session instead of opening a new one, so the
        ' query runs in the caller's login context; DataAccessKind.Read on the attribute is what
        ' allows the function to read data this way.
        cnlocal.Open()

        'creazione SqlCommand
        strSQL = "select count(*)"
        strSQL += " from GruppiSupportoOperatori"
        ' A support-operator row is kept only if the group it names is authorized to close this
        ' problem type; the four GUID arguments are inlined as quoted text literals, while the
        ' three group columns come from the row itself.
        strSQL += " where dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString & "',"
        strSQL += "     '" & SIDTipoProblema1.ToString & "',"
        strSQL += "     '" & SIDTipoProblema2.ToString & "',"
        strSQL += "     '" & SIDTipoProblema3.ToString & "',"
        strSQL += "     SIDTipoGruppoSupporto1,"
        strSQL += "     SIDTipoGruppoSupporto2,"
        strSQL += "     SIDGruppoSupporto) = 1"
        ' The second condition keeps only groups of which the current user is a member;
        ' original_login() returns the login that opened the session, even while the session
        ' impersonates another login.
        strSQL += "   and dbo.FNIsSupportGroupMember('" & SIDOrganizzazione.ToString & "',"
        strSQL += "     SIDTipoGruppoSupporto1,"
        strSQL += "     SIDTipoGruppoSupporto2,"
        strSQL += "     SIDGruppoSupporto,"
        strSQL += "     suser_sid(original_login())) = 1"

        'impostazione SqlCommand
        cmdLocal = New SqlClient.SqlCommand(strSQL, cnlocal)

        'esecuzione del datareader
        Try
            ' An exception from the query is swallowed and only recorded in blError, so a failing
            ' helper function makes the result False instead of raising an error to the caller.
            drlocal = cmdLocal.ExecuteReader()
        Catch exc As Exception
            blError = True
        End Try

        If blError = False Then

            'ciclo di lettura del data reader
            With drlocal
                ' count(*) without GROUP BY returns one row even when nothing matches, so the
                ' value read is 0 in that case.
                If .HasRows Then
                    .Read()
                    intCount = .GetInt32(0)
                End If
                ' The reader is closed before the connection, because a context connection allows
                ' only one open reader at a time.
                .Close()
            End With

            ' One qualifying row is enough: if the user belongs to only one of two authorized
            ' groups, the count is 1 and closing is allowed.
            If intCount > 0 Then
                FNTipoProblemaOperatoreAutorizzatoChiusura = True
            End If

        End If

        ' The reader was already closed above when the query succeeded, so only the connection is
        ' left to close.
        cnlocal.Close()

    End Function


    ''' <summary>
    ''' Returns True when hardware objects are authorized for the problem type. Level 1 must be set
    ''' and flagged True, and each further set level must also have a row flagged True. Example:
    ''' level 1 True, level 2 True and level 3 the null GUID give True; the same input with level 2
    ''' flagged False, or with no level-2 row, gives False. The self-service function below starts
    ''' from this result through SQL.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaAutorizzazionePerOggettiHardware(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoProblema1 As SqlGuid, ByVal SIDTipoProblema2 As SqlGuid, ByVal SIDTipoProblema3 As SqlGuid) As SqlBoolean

        'variabili interne
        Dim cmdLocal As SqlClient.SqlCommand
        Dim cnlocal As SqlClient.SqlConnection
        Dim strSQL As String
        Dim blError As Boolean
        Dim drlocal As SqlClient.SqlDataReader
        ' Running result. It is reset to False before each deeper query, so a failed query or a
        ' missing row at that level denies authorization instead of keeping the parent's True.
        Dim blSwAutorizzatoPerOggettiHardware As SqlBoolean

        FNTipoProblemaAutorizzazionePerOggettiHardware = False

        'inizializzazioni
        cmdLocal = Nothing
        drlocal = Nothing
        strSQL = ""
        blSwAutorizzatoPerOggettiHardware = False
        blError = False

        'apre la connessione
        cnlocal = New SqlClient.SqlConnection("context connection=true")
        ' Every query below reuses this single connection, one after another.
        cnlocal.Open()

        ' Level 1 is required: when it equals the null GUID nothing is queried and the function
        ' returns the False set above.
        If SIDTipoProblema1 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then

            'creazione SqlCommand
            strSQL = "select SwAutorizzatoPerOggettiHardware"
            strSQL += " from TipiProblema1"
            ' The lookup matches organization and level-1 key together, so the same level-1 key
            ' under another organization does not match.
            strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            strSQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"

            'impostazione SqlCommand
            cmdLocal = New SqlClient.SqlCommand(strSQL, cnlocal)

            'esecuzione del datareader
            Try
                drlocal = cmdLocal.ExecuteReader()
            Catch exc As Exception
                ' On failure the flag keeps its initial False and no deeper level is examined.
                blError = True
            End Try

            If blError = False Then

                'ciclo di lettura del data reader
                With drlocal
                    ' When no row matches, the flag keeps its False, so an unknown level-1 type is
                    ' not authorized.
                    If .HasRows Then
                        .Read()
                        blSwAutorizzatoPerOggettiHardware = .GetBoolean(0)
                    End If
                    ' Closing the reader frees the context connection for the next command, which
                    ' would otherwise fail while this reader is still open.
                    .Close()
                End With

                'cerca il tipo problema 1 nella tabella TipiProblema2
                If blSwAutorizzatoPerOggettiHardware = True Then

                    ' A null level-2 GUID ends the walk here, so the level-1 flag alone decides
                    ' the result.
                    If SIDTipoProblema2 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                        'impostazione valore restituito
                        blSwAutorizzatoPerOggettiHardware = False

                        'creazione SqlCommand
                        strSQL = "select SwAutorizzatoPerOggettiHardware"
                        strSQL += " from TipiProblema2"
                        ' Level-2 rows are found by the full path of organization, level 1 and
                        ' level 2, so a level-2 key is found only under its own parent.
                        strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        strSQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                        strSQL += "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"

                        'impostazione SqlCommand
                        cmdLocal = New SqlClient.SqlCommand(strSQL, cnlocal)

                        'esecuzione del datareader
                        Try
                            drlocal = cmdLocal.ExecuteReader()
                        Catch exc As Exception
                            blError = True
                        End Try

                        ' If the level-2 query failed, the flag stays at the False set before it
                        ' and level 3 is not checked.
                        If blError = False Then

                            'ciclo di lettura del data reader
                            With drlocal
                                If .HasRows Then
                                    .Read()
                                    blSwAutorizzatoPerOggettiHardware = .GetBoolean(0)
                                End If
                                .Close()
                            End With

                            ' Only a True level-2 flag lets the walk go on to level 3; a False one
                            ' is the final result.
                            If blSwAutorizzatoPerOggettiHardware = True Then

                                ' A null level-3 GUID stops here with the level-2 flag as the
                                ' result.
                                If SIDTipoProblema3 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                                    'impostazione valore restituito
                                    blSwAutorizzatoPerOggettiHardware = False

                                    'creazione SqlCommand
                                    strSQL = "select SwAutorizzatoPerOggettiHardware"
                                    strSQL += " from TipiProblema3"
                                    ' The level-3 lookup needs all four keys; its flag, or False
                                    ' when there is no row or the query fails, is the final
                                    ' result.
                                    strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    strSQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                    strSQL += "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                    strSQL += "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"

                                    'impostazione SqlCommand
                                    cmdLocal = New SqlClient.SqlCommand(strSQL, cnlocal)

                                    'esecuzione del datareader
                                    Try
                                        drlocal = cmdLocal.ExecuteReader()
                                    Catch exc As Exception
                                        blError = True
                                    End Try

                                    If blError = False Then

                                        'ciclo di lettura del data reader
                                        With drlocal
                                            If .HasRows Then
                                                .Read()
                                                blSwAutorizzatoPerOggettiHardware = .GetBoolean(0)
                                            End If
                                            ' This is the last query, so no further command needs
                                            ' the connection after the reader closes.
                                            .Close()
                                        End With

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

        'impostazione valore di ritorno
        FNTipoProblemaAutorizzazionePerOggettiHardware = blSwAutorizzatoPerOggettiHardware

        ' Closed once, after the whole walk, because every query above ran on this same
        ' connection.
        cnlocal.Close()

    End Function


    ''' <summary>
    ''' Returns True only when the self-service check passes for the same arguments and the
    ''' all-users opening flag is True at each set level, read from the
    ''' SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers columns. It walks the levels like
    ''' the hardware function above, but it starts from the self-service result instead of from
    ''' False, so it can narrow that result but never widen it.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaAllUsers(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoProblema1 As SqlGuid, ByVal SIDTipoProblema2 As SqlGuid, ByVal SIDTipoProblema3 As SqlGuid) As SqlBoolean

        'variabili interne
        Dim cmdLocal As SqlClient.SqlCommand
        Dim cnlocal As SqlClient.SqlConnection
        Dim strSQL As String
        Dim blError As Boolean
        Dim drlocal As SqlClient.SqlDataReader
        ' Running result: first the self-service result, then the all-users flag of each level
        ' that is walked.
        Dim blSwAutorizzatoPerOggettiHardware As SqlBoolean

        ' Default False, kept if the prerequisite call fails.
        FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaAllUsers = False

        'inizializzazioni
        cmdLocal = Nothing
        drlocal = Nothing
        strSQL = ""
        blSwAutorizzatoPerOggettiHardware = False
        blError = False

        'apre la connessione
        cnlocal = New SqlClient.SqlConnection("context connection=true")
        cnlocal.Open()

        'creazione SqlCommand
        strSQL = "select dbo.FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaSelfService('" & SIDOrganizzazione.ToString & "',"
        ' The prerequisite comes from calling the SQL function
        ' dbo.FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaSelfService, which has
        ' the same name as the self-service method in this class, on the same connection; its
        ' single scalar value becomes the starting result.
        strSQL += "'" & SIDTipoProblema1.ToString & "',"
        strSQL += "'" & SIDTipoProblema2.ToString & "',"
        strSQL += "'" & SIDTipoProblema3.ToString & "')"

        'impostazione SqlCommand
        cmdLocal = New SqlClient.SqlCommand(strSQL, cnlocal)

        'esecuzione del datareader
        Try
            drlocal = cmdLocal.ExecuteReader()
        Catch exc As Exception
            ' If the prerequisite call fails, the result stays False and no all-users flag is
            ' read.
            blError = True
        End Try

        If blError = False Then

            'ciclo di lettura del data reader
            With drlocal
                If .HasRows Then
                    .Read()
                    blSwAutorizzatoPerOggettiHardware = .GetBoolean(0)
                End If
                ' The reader is closed here so that the level queries below can run on the same
                ' context connection.
                .Close()
            End With

            ' The all-users flags are read only when the self-service prerequisite is True.
            If blSwAutorizzatoPerOggettiHardware = True Then


                ' When level 1 is the null GUID, the prerequisite's value is returned unchanged,
                ' without any all-users lookup.
                If SIDTipoProblema1 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                    'creazione SqlCommand
                    'impostazione valore restituito
                    blSwAutorizzatoPerOggettiHardware = False

                    ' The level-1 all-users flag is read from the TipiProblema1 row, matched by
                    ' organization and level 1.
                    strSQL = "select SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers"
                    strSQL += " from TipiProblema1"
                    strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    strSQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"

                    'impostazione SqlCommand
                    cmdLocal = New SqlClient.SqlCommand(strSQL, cnlocal)

                    'esecuzione del datareader
                    Try
                        drlocal = cmdLocal.ExecuteReader()
                    Catch exc As Exception
                        ' A failed level-1 query leaves the False set just before it, so the
                        ' result is False.
                        blError = True
                    End Try

                    If blError = False Then

                        'ciclo di lettura del data reader
                        With drlocal
                            If .HasRows Then
                                .Read()
                                ' A missing row leaves the False set above, so level 1 must exist
                                ' for opening to be allowed.
                                blSwAutorizzatoPerOggettiHardware = .GetBoolean(0)
                            End If
                            .Close()
                        End With

                        ' Level 2 is examined only when level 1 allows opening for all users.
                        If blSwAutorizzatoPerOggettiHardware = True Then

                            ' A null level-2 GUID makes the level-1 flag the final result.
                            If SIDTipoProblema2 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                                'impostazione valore restituito
                                blSwAutorizzatoPerOggettiHardware = False

                                'creazione SqlCommand
                                strSQL = "select SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers"
                                strSQL += " from TipiProblema2"
                                ' Matched by organization, level 1 and level 2, the same path that
                                ' the hardware check uses for TipiProblema2.
                                strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                strSQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                strSQL += "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"

                                'impostazione SqlCommand
                                cmdLocal = New SqlClient.SqlCommand(strSQL, cnlocal)

                                'esecuzione del datareader
                                Try
                                    drlocal = cmdLocal.ExecuteReader()
                                Catch exc As Exception
                                    blError = True
                                End Try

                                ' On failure the reset False stands and level 3 is skipped.
                                If blError = False Then

                                    'ciclo di lettura del data reader
                                    With drlocal
                                        If .HasRows Then
                                            .Read()
                                            blSwAutorizzatoPerOggettiHardware = .GetBoolean(0)
                                        End If
                                        .Close()
                                    End With

                                    ' A False level-2 flag is final; only True goes on to level 3.
                                    If blSwAutorizzatoPerOggettiHardware = True Then

                                        ' A null level-3 GUID keeps the level-2 flag as the
                                        ' result.
                                        If SIDTipoProblema3 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                                            'impostazione valore restituito
                                            blSwAutorizzatoPerOggettiHardware = False

                                            'creazione SqlCommand
                                            strSQL = "select SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers"
                                            strSQL += " from TipiProblema3"
                                            ' The deepest lookup needs all four keys; its flag, or
                                            ' False when there is no row or the query fails,
                                            ' becomes the return value.
                                            strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                            strSQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                            strSQL += "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                            strSQL += "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"

                                            'impostazione SqlCommand
                                            cmdLocal = New SqlClient.SqlCommand(strSQL, cnlocal)

                                            'esecuzione del datareader
                                            Try
                                                drlocal = cmdLocal.ExecuteReader()
                                            Catch exc As Exception
                                                blError = True
                                            End Try

                                            If blError = False Then

                                                'ciclo di lettura del data reader
                                                With drlocal
                                                    If .HasRows Then
                                                        .Read()
                                                        blSwAutorizzatoPerOggettiHardware = .GetBoolean(0)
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

                End If

            End If

        End If

        'impostazione valore di ritorno
        FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaAllUsers = blSwAutorizzatoPerOggettiHardware

        ' Closed after the final value is assigned; every query above shared this connection.
        cnlocal.Close()

    End Function


    ''' <summary>
    ''' restituisce true se è autorizzato allo Self-Service per gli oggetti hardware
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaSelfService(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoProblema1 As SqlGuid, ByVal SIDTipoProblema2 As SqlGuid, ByVal SIDTipoProblema3 As SqlGuid) As SqlBoolean

        'variabili interne
        Dim cmdLocal As SqlClient.SqlCommand
        Dim cnlocal As SqlClient.SqlConnection
        Dim strSQL As String
        Dim blError As Boolean
        Dim drlocal As SqlClient.SqlDataReader
        ' Running result: it starts as the base hardware authorization, and after that each walked
        ' level's self-service flag either keeps it True or turns it False.
        Dim blSwAutorizzatoPerOggettiHardware As SqlBoolean

        ' Default False, kept if the prerequisite call fails.
        FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaSelfService = False

        'inizializzazioni
        cmdLocal = Nothing
        drlocal = Nothing
        strSQL = ""
        blSwAutorizzatoPerOggettiHardware = False
        blError = False

        'apre la connessione
        cnlocal = New SqlClient.SqlConnection("context connection=true")
        ' Same context connection setup as the other functions; only one reader can be open on it
        ' at a time.
        cnlocal.Open()

        'creazione SqlCommand
        strSQL = "select dbo.FNTipoProblemaAutorizzazionePerOggettiHardware('" & SIDOrganizzazione.ToString & "',"
        ' The base hardware authorization comes from calling
        ' dbo.FNTipoProblemaAutorizzazionePerOggettiHardware through SQL, the same name as the
        ' base method in this class, with the four GUIDs inlined as quoted literals.
        strSQL += "'" & SIDTipoProblema1.ToString & "',"
        strSQL += "'" & SIDTipoProblema2.ToString & "',"
        strSQL += "'" & SIDTipoProblema3.ToString & "')"

        'impostazione SqlCommand
        cmdLocal = New SqlClient.SqlCommand(strSQL, cnlocal)

        'esecuzione del datareader
        Try
            drlocal = cmdLocal.ExecuteReader()
        Catch exc As Exception
            ' If the prerequisite call fails, the result stays False and no self-service flag is
            ' read.
            blError = True
        End Try

        If blError = False Then

            'ciclo di lettura del data reader
            With drlocal
                If .HasRows Then
                    .Read()
                    blSwAutorizzatoPerOggettiHardware = .GetBoolean(0)
                End If
                ' Closing the reader lets the following level queries use the connection.
                .Close()
            End With

            ' The self-service flags are read only when hardware objects are authorized.
            If blSwAutorizzatoPerOggettiHardware = True Then

                ' When level 1 is the null GUID, the prerequisite's value is returned unchanged.
                If SIDTipoProblema1 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                    'creazione SqlCommand
                    'impostazione valore restituito
                    blSwAutorizzatoPerOggettiHardware = False

                    ' The level-1 self-service flag is read from the TipiProblema1 row, matched by
                    ' organization and level 1.
                    strSQL = "select SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService"
                    strSQL += " from TipiProblema1"
                    strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    strSQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"

                    'impostazione SqlCommand
                    cmdLocal = New SqlClient.SqlCommand(strSQL, cnlocal)

                    'esecuzione del datareader
                    Try
                        drlocal = cmdLocal.ExecuteReader()
                    Catch exc As Exception
                        blError = True
                    End Try

                    ' A failed query leaves the reset False, which becomes the result.
                    If blError = False Then

                        'ciclo di lettura del data reader
                        With drlocal
                            If .HasRows Then
                                .Read()
                                blSwAutorizzatoPerOggettiHardware = .GetBoolean(0)
                            End If
                            .Close()
                        End With

                        ' Level 2 is examined only when level 1 allows self-service.
                        If blSwAutorizzatoPerOggettiHardware = True Then

                            ' A null level-2 GUID makes the level-1 flag final.
                            If SIDTipoProblema2 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                                'impostazione valore restituito
                                blSwAutorizzatoPerOggettiHardware = False

                                'creazione SqlCommand
                                strSQL = "select SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService"
                                strSQL += " from TipiProblema2"
                                ' Matched by organization, level 1 and level 2.
                                strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                strSQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                strSQL += "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"

                                'impostazione SqlCommand
                                cmdLocal = New SqlClient.SqlCommand(strSQL, cnlocal)

                                'esecuzione del datareader
                                Try
                                    drlocal = cmdLocal.ExecuteReader()
                                Catch exc As Exception
                                    blError = True
                                End Try

                                ' On failure the reset False stands and level 3 is skipped.
                                If blError = False Then

                                    'ciclo di lettura del data reader
                                    With drlocal
                                        If .HasRows Then
                                            .Read()
                                            blSwAutorizzatoPerOggettiHardware = .GetBoolean(0)
                                        End If
                                        .Close()
                                    End With

                                    ' Example: level 1 True and level 2 False with level 3 set
                                    ' return False without querying level 3.
                                    If blSwAutorizzatoPerOggettiHardware = True Then

                                        ' A null level-3 GUID keeps the level-2 flag as the
                                        ' result.
                                        If SIDTipoProblema3 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                                            'impostazione valore restituito
                                            blSwAutorizzatoPerOggettiHardware = False

                                            'creazione SqlCommand
                                            strSQL = "select SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService"
                                            strSQL += " from TipiProblema3"
                                            ' The last lookup needs all four keys; its flag, or
                                            ' False when there is no row or the query fails,
                                            ' becomes the return value.
                                            strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                            strSQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                            strSQL += "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                            strSQL += "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"

                                            'impostazione SqlCommand
                                            cmdLocal = New SqlClient.SqlCommand(strSQL, cnlocal)

                                            'esecuzione del datareader
                                            Try
                                                drlocal = cmdLocal.ExecuteReader()
                                            Catch exc As Exception
                                                blError = True
                                            End Try

                                            If blError = False Then

                                                'ciclo di lettura del data reader
                                                With drlocal
                                                    If .HasRows Then
                                                        .Read()
                                                        blSwAutorizzatoPerOggettiHardware = .GetBoolean(0)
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

                End If

            End If

        End If

        'impostazione valore di ritorno
        FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaSelfService = blSwAutorizzatoPerOggettiHardware

        ' Closed after the final assignment; the all-users function reads this result through its
        ' own SQL call.
        cnlocal.Close()

    End Function


#End Region


End Class

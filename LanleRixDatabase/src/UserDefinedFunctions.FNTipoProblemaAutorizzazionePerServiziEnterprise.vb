' Decides, inside SQL Server as CLR scalar functions, whether a problem type given as up to three
' hierarchical levels (level 1, level 2, level 3 identifiers) is authorised, either for one
' workstation or for the enterprise-services flags. Each function opens the in-process context
' connection, runs a chain of single-row queries level by level, and only goes one level deeper
' when the level above granted and the deeper identifier is not GUID_NULLO. The result variable
' starts False and is cleared again before each deeper level, so a missing row or a query
' exception at any level ends the call with a denial. Queries are built by concatenating the
' identifiers as quoted string literals. Two of the checks delegate part of the decision to other
' database functions (dbo.FNTipoProblemaTipoPostazioneAutorizzato,
' dbo.FNTipoProblemaAutorizzazionePerPostazioni,
' dbo.FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaSelfService), which must
' exist in the same database.
Imports Microsoft.SqlServer.Server
Imports System
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices

Partial Public Class UserDefinedFunctions

    ''' <summary>
    ''' Answers whether the problem type is allowed on one workstation: first the workstation's type
    ''' must accept the whole problem path, then each given level must have an authorisation row for
    ''' that workstation or for every workstation (the GUID_NULLO row). DataAccessKind.Read is what
    ''' lets the function read tables through the context connection.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaPostazioneAutorizzata(ByVal SIDOrganizzazione As SqlGuid, _
                                                               ByVal SIDTipoProblema1 As SqlGuid, _
                                                               ByVal SIDTipoProblema2 As SqlGuid, _
                                                               ByVal SIDTipoProblema3 As SqlGuid, _
                                                               ByVal SIDPostazione As SqlGuid) As SqlBoolean

        ' Every Exit Function after this point returns whatever the result holds at that moment,
        ' so starting from False makes each early exit a denial.
        FNTipoProblemaPostazioneAutorizzata = False

        Dim myConnection As System.Data.SqlClient.SqlConnection
        Dim myCommand As System.Data.SqlClient.SqlCommand
        Dim myDataReader As System.Data.SqlClient.SqlDataReader
        Dim SQL As String
        Dim WRKSIDTipoPostazione As Guid
        Dim WRKSIDPostazione As Guid
        Dim WRKSwAutorizzato As Boolean
        Dim SwSyntaxError As Boolean

        Dim WRKSwAutorizzatoPerSubordinati As Boolean


        Dim ArrField As Integer

        myCommand = Nothing
        myDataReader = Nothing
        SQL = ""
        SwSyntaxError = False

        ' Working values start at GUID_NULLO so the later "not found" tests work even when a query
        ' returns no row.
        WRKSIDPostazione = GUID_NULLO
        WRKSwAutorizzatoPerSubordinati = False
        WRKSIDTipoPostazione = GUID_NULLO
        WRKSwAutorizzato = False

        ArrField = 0


        ' No level-1 problem type means nothing to restrict: the call answers True at once, before
        ' any connection is opened. The enterprise-services function below answers False for the
        ' same input.
        If SIDTipoProblema1 = GUID_NULLO Then
            FNTipoProblemaPostazioneAutorizzata = True
            Exit Function
        End If

        ' The context connection runs on the caller's own session and transaction, which is why no
        ' server or credentials appear.
        myConnection = New System.Data.SqlClient.SqlConnection("context connection=true")
        myConnection.Open()
        ' The Finally block disposes the connection on every exit taken inside this Try, including
        ' the Exit Function statements.
        Try

        '
        ' *****************************************************************************************************
        ' PRELEVA SID TIPO POSTAZIONE DELLA POSTAZIONE
        ' *****************************************************************************************************
        '
        WRKSIDTipoPostazione = GUID_NULLO
        ' Step 1: find the workstation type of the given workstation within the organisation.
        SQL = "select SIDTipoPostazione"
        SQL = SQL & " from Postazioni"
        SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQL = SQL & "   and SIDPostazione = '" & SIDPostazione.ToString & "'"

        myCommand = New System.Data.SqlClient.SqlCommand(SQL, myConnection)
        Try
            myDataReader = myCommand.ExecuteReader()

        Catch ex As Exception

            ' The exception is swallowed; only the flag records it, and the caller then receives
            ' the current result (False here) instead of an error.
            SwSyntaxError = True

        End Try

        If SwSyntaxError Then
            Exit Function
        End If


        ' Only the first row is read; with no row the type stays GUID_NULLO.
        With myDataReader
            If .HasRows Then
                .Read()
                ArrField = 0
                WRKSIDTipoPostazione = .GetGuid(ArrField)
            End If
            .Close()
        End With


        ' An unknown workstation, or one whose type is GUID_NULLO, is denied without checking any
        ' problem level.
        If WRKSIDTipoPostazione = GUID_NULLO Then
            Exit Function
        End If


        '
        ' *****************************************************************************************************
        ' VERIFICA TIPO PROBLEMA LIVELLO 1 AUTORIZZATO PER TIPO POSTAZIONE
        ' *****************************************************************************************************
        '
        SQL = "select dbo.FNTipoProblemaTipoPostazioneAutorizzato("
        ' Step 2 delegates the type-level rule to another SQL function, passing all three levels
        ' (even those equal to GUID_NULLO) plus the workstation type found above.
        SQL = SQL & "'" & SIDOrganizzazione.ToString & "',"
        SQL = SQL & "'" & SIDTipoProblema1.ToString & "',"
        SQL = SQL & "'" & SIDTipoProblema2.ToString & "',"
        SQL = SQL & "'" & SIDTipoProblema3.ToString & "',"
        SQL = SQL & "'" & WRKSIDTipoPostazione.ToString & "')"

        myCommand = New System.Data.SqlClient.SqlCommand(SQL, myConnection)
        Try
            myDataReader = myCommand.ExecuteReader()

        Catch ex As Exception

            SwSyntaxError = True

        End Try

        If SwSyntaxError Then
            Exit Function
        End If


        ' A missing row leaves WRKSwAutorizzato False, which denies just like a False answer.
        With myDataReader
            If .HasRows Then
                .Read()
                ArrField = 0
                WRKSwAutorizzato = .GetBoolean(ArrField)
            End If
            .Close()
        End With

        If Not WRKSwAutorizzato Then
            Exit Function
        End If

        ' The early exit at the top already returned for a GUID_NULLO level 1, so this block
        ' always runs when control reaches here.
        If SIDTipoProblema1 <> GUID_NULLO Then
            WRKSIDPostazione = GUID_NULLO
            SQL = "select SIDPostazione,"
            ' The second column is a scalar call whose arguments (organisation, level 1, two
            ' GUID_NULLO values) do not depend on the row, so every returned row carries the same
            ' flag.
            SQL = SQL & "    dbo.FNTipoProblemaAutorizzazionePerPostazioni('" & SIDOrganizzazione.ToString & "',"
            SQL = SQL & "   '" & SIDTipoProblema1.ToString & "',"
            SQL = SQL & "   '" & GUID_NULLO.ToString & "',"
            SQL = SQL & "   '" & GUID_NULLO.ToString & "')"
            SQL = SQL & " from TipiProblema1PostazioniAutorizzate"
            SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            ' The filter accepts either the generic row stored with GUID_NULLO as workstation or
            ' the row for this exact workstation.
            SQL = SQL & "   and (SIDPostazione = '" & GUID_NULLO.ToString & "'"
            SQL = SQL & "    or SIDPostazione = '" & SIDPostazione.ToString & "')"

            myCommand = New System.Data.SqlClient.SqlCommand(SQL, myConnection)
            Try
                myDataReader = myCommand.ExecuteReader()

            Catch ex As Exception

                SwSyntaxError = True

            End Try

            If SwSyntaxError Then
                Exit Function
            End If


            ' Only the first row is read. There is no ORDER BY, so when both a generic and a
            ' specific row exist either may come first; because the flag column is the same on
            ' every row, the outcome does not change.
            With myDataReader
                If .HasRows Then
                    .Read()
                    ArrField = 0
                    WRKSIDPostazione = .GetGuid(ArrField)
                    ArrField += 1
                    WRKSwAutorizzatoPerSubordinati = .GetBoolean(ArrField)

                    ' The WHERE clause already limits the workstation column to these two values,
                    ' so the decision rests on the flag. Example: row (GUID_NULLO, True) grants;
                    ' row (this workstation, False) denies.
                    If (WRKSIDPostazione = SIDPostazione Or WRKSIDPostazione = GUID_NULLO) And WRKSwAutorizzatoPerSubordinati Then
                        FNTipoProblemaPostazioneAutorizzata = True

                    Else

                        FNTipoProblemaPostazioneAutorizzata = False

                    End If

                Else
                    ' No authorisation row for level 1 at all means denied.
                    FNTipoProblemaPostazioneAutorizzata = False
                End If
                .Close()
            End With

            ' Level 2 is consulted only after level 1 granted; with level 2 equal to GUID_NULLO
            ' the level-1 answer is final.
            If FNTipoProblemaPostazioneAutorizzata = True Then

                If SIDTipoProblema2 <> GUID_NULLO Then
                    ' Cleared before the query so that a failing query or a missing level-2 row
                    ' returns False rather than the level-1 True.
                    FNTipoProblemaPostazioneAutorizzata = False

                    WRKSIDPostazione = GUID_NULLO
                    SQL = "select SIDPostazione,"
                    ' The flag function now receives levels 1 and 2, and the table is the level-2
                    ' authorisation table keyed by both levels.
                    SQL = SQL & "    dbo.FNTipoProblemaAutorizzazionePerPostazioni('" & SIDOrganizzazione.ToString & "',"
                    SQL = SQL & "   '" & SIDTipoProblema1.ToString & "',"
                    SQL = SQL & "   '" & SIDTipoProblema2.ToString & "',"
                    SQL = SQL & "   '" & GUID_NULLO.ToString & "')"
                    SQL = SQL & " from TipiProblema2PostazioniAutorizzate"
                    SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    SQL = SQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                    SQL = SQL & "   and (SIDPostazione = '" & GUID_NULLO.ToString & "'"
                    SQL = SQL & "    or SIDPostazione = '" & SIDPostazione.ToString & "')"

                    myCommand = New System.Data.SqlClient.SqlCommand(SQL, myConnection)
                    Try
                        myDataReader = myCommand.ExecuteReader()

                    Catch ex As Exception

                        SwSyntaxError = True

                    End Try

                    If SwSyntaxError Then
                        Exit Function
                    End If


                    With myDataReader
                        If .HasRows Then
                            .Read()
                            ArrField = 0
                            WRKSIDPostazione = .GetGuid(ArrField)
                            ArrField += 1
                            WRKSwAutorizzatoPerSubordinati = .GetBoolean(ArrField)

                            ' Same rule as level 1: any returned row satisfies the workstation
                            ' test, so the flag decides.
                            If (WRKSIDPostazione = SIDPostazione Or WRKSIDPostazione = GUID_NULLO) And WRKSwAutorizzatoPerSubordinati Then
                                FNTipoProblemaPostazioneAutorizzata = True

                            Else

                                FNTipoProblemaPostazioneAutorizzata = False

                            End If

                        Else

                            FNTipoProblemaPostazioneAutorizzata = False

                        End If
                        .Close()
                    End With

                    ' Level 3 follows the same pattern and runs only when level 2 granted and a
                    ' level-3 value was passed.
                    If FNTipoProblemaPostazioneAutorizzata = True Then

                        If SIDTipoProblema3 <> GUID_NULLO Then
                            ' Reset for the same reason as at level 2: errors or no row at level 3
                            ' deny.
                            FNTipoProblemaPostazioneAutorizzata = False

                            WRKSIDPostazione = GUID_NULLO
                            SQL = "select SIDPostazione,"
                            ' All three levels go to the flag function, and the filter uses the
                            ' full three-level key.
                            SQL = SQL & "    dbo.FNTipoProblemaAutorizzazionePerPostazioni('" & SIDOrganizzazione.ToString & "',"
                            SQL = SQL & "   '" & SIDTipoProblema1.ToString & "',"
                            SQL = SQL & "   '" & SIDTipoProblema2.ToString & "',"
                            SQL = SQL & "   '" & SIDTipoProblema3.ToString & "')"
                            SQL = SQL & " from TipiProblema3PostazioniAutorizzate"
                            SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                            SQL = SQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                            SQL = SQL & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                            SQL = SQL & "   and (SIDPostazione = '" & GUID_NULLO.ToString & "'"
                            SQL = SQL & "    or SIDPostazione = '" & SIDPostazione.ToString & "')"

                            myCommand = New System.Data.SqlClient.SqlCommand(SQL, myConnection)
                            Try
                                myDataReader = myCommand.ExecuteReader()

                            Catch ex As Exception

                                SwSyntaxError = True

                            End Try

                            If SwSyntaxError Then
                                Exit Function
                            End If


                            With myDataReader
                                If .HasRows Then
                                    .Read()
                                    ArrField = 0
                                    WRKSIDPostazione = .GetGuid(ArrField)
                                    ArrField += 1
                                    WRKSwAutorizzatoPerSubordinati = .GetBoolean(ArrField)

                                    ' Final answer for a complete three-level path: True only when
                                    ' the level-3 row exists and its flag is True.
                                    If (WRKSIDPostazione = SIDPostazione Or WRKSIDPostazione = GUID_NULLO) And WRKSwAutorizzatoPerSubordinati Then

                                        FNTipoProblemaPostazioneAutorizzata = True

                                    Else

                                        FNTipoProblemaPostazioneAutorizzata = False

                                    End If

                                Else
                                    FNTipoProblemaPostazioneAutorizzata = False
                                End If
                                .Close()
                            End With

                        End If
                    End If

                End If
            End If
        End If

        Finally
            ' Releases the context connection once the result is settled, whichever branch ended
            ' the Try.
            myConnection.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Answers whether the problem-type path is enabled for enterprise services, by reading the
    ''' SwAutorizzatoPerServiziEnterprise flag at each given level. It does not depend on any
    ''' workstation.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
   Public Shared Function FNTipoProblemaAutorizzazionePerServiziEnterprise(ByVal SIDOrganizzazione As SqlGuid, _
                                                                           ByVal SIDTipoProblema1 As SqlGuid, _
                                                                           ByVal SIDTipoProblema2 As SqlGuid, _
                                                                           ByVal SIDTipoProblema3 As SqlGuid) As SqlBoolean

        ' Starting False means a GUID_NULLO level 1, a missing row or a query error all return
        ' False.
        FNTipoProblemaAutorizzazionePerServiziEnterprise = False

        Dim myConnection As System.Data.SqlClient.SqlConnection
        Dim myCommand As System.Data.SqlClient.SqlCommand
        Dim myDataReader As System.Data.SqlClient.SqlDataReader
        Dim SQL As String
        Dim SwSyntaxError As Boolean

        myCommand = Nothing
        myDataReader = Nothing
        SQL = ""
        SwSyntaxError = False

        myConnection = New System.Data.SqlClient.SqlConnection("context connection=true")
        myConnection.Open()

        '
        ' *****************************************************************************************************
        ' VERIFICA TIPO PROBLEMA LIVELLO 1 AUTORIZZATO PER SERVIZI ENTERPRISE SU CHIAMATA
        ' *****************************************************************************************************
        '
        Try
        ' Unlike the workstation check, a GUID_NULLO level 1 skips every query and leaves the
        ' result False.
        If SIDTipoProblema1 <> GUID_NULLO Then
            SQL = "select SwAutorizzatoPerServiziEnterprise"
            SQL = SQL & " from TipiProblema1"
            SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"

            myCommand = New System.Data.SqlClient.SqlCommand(SQL, myConnection)
            Try
                myDataReader = myCommand.ExecuteReader()

            Catch ex As Exception

                SwSyntaxError = True

            End Try

            If SwSyntaxError Then
                Exit Function
            End If


            ' No matching level-1 row leaves the initial False in place.
            With myDataReader
                If .HasRows Then
                    .Read()

                    FNTipoProblemaAutorizzazionePerServiziEnterprise = .GetBoolean(0)

                End If
                .Close()
            End With

            ' Descend only when level 1 is enabled; if level 2 is GUID_NULLO the level-1 flag is
            ' the answer.
            If FNTipoProblemaAutorizzazionePerServiziEnterprise = True Then

                If SIDTipoProblema2 <> GUID_NULLO Then

                    ' Cleared so that a missing level-2 row or a failing query denies instead of
                    ' keeping the level-1 True.
                    FNTipoProblemaAutorizzazionePerServiziEnterprise = False

                    '
                    ' *****************************************************************************************************
                    ' VERIFICA TIPO PROBLEMA LIVELLO 2 AUTORIZZATO PER SERVIZI ENTERPRISE SU CHIAMATA
                    ' *****************************************************************************************************
                    '
                    SQL = "select SwAutorizzatoPerServiziEnterprise"
                    SQL = SQL & " from TipiProblema2"
                    SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    SQL = SQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"

                    myCommand = New System.Data.SqlClient.SqlCommand(SQL, myConnection)
                    Try
                        myDataReader = myCommand.ExecuteReader()

                    Catch ex As Exception

                        SwSyntaxError = True

                    End Try

                    If SwSyntaxError Then
                        Exit Function
                    End If


                    ' Example: level 1 flag True, level 2 row flag False, so the result becomes
                    ' False and level 3 is never queried.
                    With myDataReader
                        If .HasRows Then
                            .Read()

                            FNTipoProblemaAutorizzazionePerServiziEnterprise = .GetBoolean(0)

                        End If
                        .Close()
                    End With

                    ' Level 3 is read only when level 2 is enabled and a level-3 value was passed.
                    If FNTipoProblemaAutorizzazionePerServiziEnterprise = True Then

                        If SIDTipoProblema3 <> GUID_NULLO Then

                            ' Same reset rule as at level 2.
                            FNTipoProblemaAutorizzazionePerServiziEnterprise = False

                            '
                            ' *****************************************************************************************************
                            ' VERIFICA TIPO PROBLEMA LIVELLO 3 AUTORIZZATO PER SERVIZI ENTERPRISE SU CHIAMATA
                            ' *****************************************************************************************************
                            '
                            SQL = "select SwAutorizzatoPerServiziEnterprise"
                            SQL = SQL & " from TipiProblema3"
                            SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                            SQL = SQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                            SQL = SQL & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"

                            myCommand = New System.Data.SqlClient.SqlCommand(SQL, myConnection)
                            Try
                                myDataReader = myCommand.ExecuteReader()

                            Catch ex As Exception

                                SwSyntaxError = True

                            End Try

                            If SwSyntaxError Then
                                Exit Function
                            End If


                            ' With a full path, the level-3 flag alone becomes the result, since
                            ' reaching here already required True at levels 1 and 2.
                            With myDataReader
                                If .HasRows Then
                                    .Read()

                                    FNTipoProblemaAutorizzazionePerServiziEnterprise = .GetBoolean(0)

                                End If
                                .Close()
                            End With

                        End If
                    End If

                End If
            End If
        End If

        Finally
            ' Disposes the connection on every path out of the Try, including the early exits
            ' after a failed query.
            myConnection.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' Answers whether a problem-type path may be opened by all users through enterprise services:
    ''' the self-service function must grant first, then each given level must have
    ''' SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers set.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
  Public Shared Function FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsers(ByVal SIDOrganizzazione As SqlGuid, _
                                                                                                  ByVal SIDTipoProblema1 As SqlGuid, _
                                                                                                  ByVal SIDTipoProblema2 As SqlGuid, _
                                                                                                  ByVal SIDTipoProblema3 As SqlGuid) As SqlBoolean

        ' Start from a denial; errors and missing rows keep or restore it.
        FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsers = False

        Dim myConnection As System.Data.SqlClient.SqlConnection
        Dim myCommand As System.Data.SqlClient.SqlCommand
        Dim myDataReader As System.Data.SqlClient.SqlDataReader
        Dim SQL As String
        Dim SwSyntaxError As Boolean

        myCommand = Nothing
        myDataReader = Nothing
        SQL = ""
        SwSyntaxError = False

        myConnection = New System.Data.SqlClient.SqlConnection("context connection=true")
        myConnection.Open()

        '
        ' *****************************************************************************************************
        ' VERIFICA TIPO PROBLEMA AUTORIZZATO PER SERVIZI ENTERPRISE SU CHIAMATA PER APERTURA SELF SERVICE
        ' *****************************************************************************************************
        '
        Try
        ' The gate is another SQL function taking the organisation and all three levels as passed,
        ' GUID_NULLO values included.
        SQL = "select dbo.FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaSelfService('" & SIDOrganizzazione.ToString & "',"
        SQL = SQL & "'" & SIDTipoProblema1.ToString & "',"
        SQL = SQL & "'" & SIDTipoProblema2.ToString & "',"
        SQL = SQL & "'" & SIDTipoProblema3.ToString & "')"

        myCommand = New System.Data.SqlClient.SqlCommand(SQL, myConnection)
        Try
            myDataReader = myCommand.ExecuteReader()

        Catch ex As Exception

            SwSyntaxError = True

        End Try

        ' A failure of the gate query returns False, since the result has not yet been set.
        If SwSyntaxError Then
            Exit Function
        End If


        ' With no row the result stays False and no level table is read.
        With myDataReader
            If .HasRows Then
                .Read()
                FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsers = .GetBoolean(0)

            End If
            .Close()
        End With

        ' When the gate grants and level 1 is GUID_NULLO, the gate's True is returned unchanged.
        If FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsers = True Then
            If SIDTipoProblema1 <> GUID_NULLO Then
                '
                ' *****************************************************************************************************
                ' VERIFICA TIPO PROBLEMA LIVELLO 1 AUTORIZZATO PER SERVIZI ENTERPRISE SU CHIAMATA PER APERTURA UTENTE
                ' *****************************************************************************************************
                '
                SQL = "select SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers"
                ' The result is cleared before this query, as at levels 2 and 3. If
                ' TipiProblema1 has no row, or this query throws, the level denies.
                FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsers = False
                SQL = SQL & " from TipiProblema1"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"

                myCommand = New System.Data.SqlClient.SqlCommand(SQL, myConnection)
                Try
                    myDataReader = myCommand.ExecuteReader()

                Catch ex As Exception

                    SwSyntaxError = True

                End Try

                If SwSyntaxError Then
                    Exit Function
                End If


                ' Only the first row of TipiProblema1 is read; its flag replaces the gate's
                ' answer.
                With myDataReader
                    If .HasRows Then
                        .Read()
                        FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsers = .GetBoolean(0)

                    End If
                    .Close()
                End With

                ' Level 2 is checked only when level 1 allows opening by all users and a level-2
                ' value exists.
                If FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsers = True Then
                    If SIDTipoProblema2 <> GUID_NULLO Then

                        ' Cleared so that no row or a query error at level 2 yields False.
                        FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsers = False

                        '
                        ' *****************************************************************************************************
                        ' VERIFICA TIPO PROBLEMA LIVELLO 2 AUTORIZZATO PER SERVIZI ENTERPRISE SU CHIAMATA PER APERTURA UTENTE
                        ' *****************************************************************************************************
                        '
                        SQL = "select SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers"
                        SQL = SQL & " from TipiProblema2"
                        SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                        SQL = SQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"

                        myCommand = New System.Data.SqlClient.SqlCommand(SQL, myConnection)
                        Try
                            myDataReader = myCommand.ExecuteReader()

                        Catch ex As Exception

                            SwSyntaxError = True

                        End Try

                        If SwSyntaxError Then
                            Exit Function
                        End If


                        ' Example: gate True, level 1 True, level 2 row False, so the result is
                        ' False and level 3 is skipped.
                        With myDataReader
                            If .HasRows Then
                                .Read()
                                FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsers = .GetBoolean(0)

                            End If
                            .Close()
                        End With

                        ' Level 3 runs only when level 2 granted and a level-3 value was passed.
                        If FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsers = True Then
                            If SIDTipoProblema3 <> GUID_NULLO Then

                                ' Same reset rule as the upper levels.
                                FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsers = False

                                '
                                ' *****************************************************************************************************
                                ' VERIFICA TIPO PROBLEMA LIVELLO 3 AUTORIZZATO PER SERVIZI ENTERPRISE SU CHIAMATA PER APERTURA UTENTE
                                ' *****************************************************************************************************
                                '
                                SQL = "select SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers"
                                SQL = SQL & " from TipiProblema3"
                                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                SQL = SQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                SQL = SQL & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"

                                myCommand = New System.Data.SqlClient.SqlCommand(SQL, myConnection)
                                Try
                                    myDataReader = myCommand.ExecuteReader()

                                Catch ex As Exception

                                    SwSyntaxError = True

                                End Try

                                If SwSyntaxError Then
                                    Exit Function
                                End If


                                ' For a full path, reaching this read already required True from
                                ' the gate and levels 1 and 2, so the level-3 flag decides.
                                With myDataReader
                                    If .HasRows Then
                                        .Read()
                                        FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsers = .GetBoolean(0)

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
            ' Disposes the context connection after any of the exits above.
            myConnection.Dispose()
        End Try

    End Function

End Class

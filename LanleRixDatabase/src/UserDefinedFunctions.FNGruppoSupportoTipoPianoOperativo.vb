' Answers permission questions inside SQL Server through SQL CLR scalar functions that read
' support-group and operational-plan tables over the caller's context connection. Each function
' opens the context connection, builds a query by concatenating the GUID arguments as quoted text,
' reads at most one row and closes the reader before any further query. The support-group
' functions decide whether the current workstation or login manages or belongs to a group, and
' look up an operator description. The plan-type functions walk a three-level hierarchy and read
' one flag per level. A query error is caught, ends the checks, and leaves the default result
' (False or an empty string).
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server
Imports System.Text
Imports Microsoft.Win32

Partial Public Class UserDefinedFunctions

#Region " Funzioni di utilità "

#Region " Supportgroup "

    ''' <summary>
    ''' Returns True when the workstation, or failing that the caller's login, is listed as a
    ''' manager at level 1, level 2 or group level, trying the levels in that order and stopping at
    ''' the first match or the first query error. Each deeper level is tried only when its own key
    ''' differs from GUID_NULLO and the shallower level found no rows. Example: a level-1 count of
    ''' 0, a level-2 count of 2 and a group key still to check gives True without querying the group
    ''' table.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNIsSupportGroupManager(ByVal SIDOrganizzazione As SqlGuid, _
                                                   ByVal SIDTipoGruppoSupporto1 As Guid, _
                                                   ByVal SIDTipoGruppoSupporto2 As Guid, _
                                                   ByVal SIDGruppoSupporto As SqlGuid, _
                                                   ByVal SIDPostazione As SqlGuid) As SqlBoolean
        '
        ' Controlla l'appartenenza ai gruppi di supporto di un tecnico.
        '
        Dim objCmd01 As SqlCommand = Nothing
        Dim objCnt As SqlConnection
        Dim objDRD01 As SqlDataReader = Nothing

        Dim L_SQL As String = ""
        Dim L_Err As Boolean = False
        Dim L_ErrMessage As String = ""
        Dim intCount As Integer

        Dim LSwAppartenenza As Boolean = False
        Dim LSwAppartenenzaT1 As Boolean = False
        Dim LSwAppartenenzaT2 As Boolean = False
        Dim LSwAppartenenzaGrp As Boolean = False

        FNIsSupportGroupManager = False

        ' The context connection runs inside the calling session, so the queries see that
        ' session's data and login; DataAccessKind.Read on the attribute is what allows a SQL CLR
        ' function to read through it.
        objCnt = New SqlConnection("context connection=true")
        objCnt.Open()

        ' A given workstation key is matched directly against the manager tables; otherwise the
        ' Else branch finds workstations through the domain user tied to the current login.
        If SIDPostazione <> GUID_NULLO Then
            '
            ' Postazione.
            '
            If SIDTipoGruppoSupporto1 <> GUID_NULLO Then
                '
                ' Controlla livello1 su postazione.
                '
                L_SQL = "select count(*)"
                ' count(*) with no GROUP BY always returns exactly one row, so HasRows is a guard
                ' and the value is 0 when nothing matches.
                L_SQL = L_SQL & " from TipiGruppoSupporto1Managers"
                L_SQL = L_SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                L_SQL = L_SQL & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                L_SQL = L_SQL & "   and SIDPostazione = '" & SIDPostazione.ToString & "'"
                objCmd01 = New SqlClient.SqlCommand(L_SQL, objCnt)
                Try
                    objDRD01 = objCmd01.ExecuteReader()
                Catch ex As Exception
                    L_Err = True
                    L_ErrMessage = ex.Message
                End Try
                If Not L_Err Then
                    With objDRD01
                        If .HasRows Then
                            .Read()
                            ' The count comes back as a boxed integer and is assigned through an
                            ' implicit conversion.
                            intCount = .Item(0)
                            If intCount > 0 Then
                                LSwAppartenenzaT1 = True
                            End If
                        End If
                        ' The reader must be closed before the next command runs on the same
                        ' context connection, which allows only one open reader at a time.
                        .Close()
                    End With
                    ' Later levels are checked only when this level found nothing, so one match is
                    ' enough to make the result True.
                    If Not LSwAppartenenzaT1 Then
                        If SIDTipoGruppoSupporto2 <> GUID_NULLO Then
                            '
                            ' Controlla livello2 su postazione.
                            '
                            L_SQL = "select count(*)"
                            L_SQL = L_SQL & " from TipiGruppoSupporto2Managers"
                            L_SQL = L_SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            L_SQL = L_SQL & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                            L_SQL = L_SQL & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                            L_SQL = L_SQL & "   and SIDPostazione = '" & SIDPostazione.ToString & "'"
                            objCmd01 = New SqlClient.SqlCommand(L_SQL, objCnt)
                            Try
                                objDRD01 = objCmd01.ExecuteReader()
                            Catch ex As Exception
                                L_Err = True
                                L_ErrMessage = ex.Message
                            End Try
                            If Not L_Err Then
                                With objDRD01
                                    If .HasRows Then
                                        .Read()
                                        intCount = .Item(0)
                                        If intCount > 0 Then
                                            LSwAppartenenzaT2 = True
                                        End If
                                    End If
                                    .Close()
                                End With
                                ' Group-level managers are matched on both type keys as well as
                                ' the group key, so the level-1 and level-2 keys must be the
                                ' group's real parents.
                                If Not LSwAppartenenzaT2 Then
                                    If SIDGruppoSupporto <> GUID_NULLO Then
                                        '
                                        ' Controlla gruppo su postazione.
                                        '
                                        L_SQL = "select count(*)"
                                        L_SQL = L_SQL & " from GruppiSupportoManagers"
                                        L_SQL = L_SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                        L_SQL = L_SQL & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                        L_SQL = L_SQL & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                        L_SQL = L_SQL & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                                        L_SQL = L_SQL & "   and SIDPostazione = '" & SIDPostazione.ToString & "'"
                                        objCmd01 = New SqlClient.SqlCommand(L_SQL, objCnt)
                                        Try
                                            objDRD01 = objCmd01.ExecuteReader()
                                        Catch ex As Exception
                                            L_Err = True
                                            L_ErrMessage = ex.Message
                                        End Try
                                        If Not L_Err Then
                                            With objDRD01
                                                If .HasRows Then
                                                    .Read()
                                                    intCount = .Item(0)
                                                    If intCount > 0 Then
                                                        LSwAppartenenzaGrp = True
                                                    End If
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
        Else
            '
            ' Utente NT/Domain.
            '
            If SIDTipoGruppoSupporto1 <> GUID_NULLO Then
                '
                ' Controlla livello1 su utente.
                '
                L_SQL = "select count(*)"
                ' Counts level-1 manager rows whose workstation belongs to the current login
                ' rather than to a given workstation key.
                L_SQL = L_SQL & " from TipiGruppoSupporto1Managers"
                L_SQL = L_SQL & " inner join Postazioni"
                L_SQL = L_SQL & "   on TipiGruppoSupporto1Managers.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                L_SQL = L_SQL & "   and TipiGruppoSupporto1Managers.SIDPostazione = Postazioni.SIDPostazione"
                L_SQL = L_SQL & " where TipiGruppoSupporto1Managers.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                L_SQL = L_SQL & "   and TipiGruppoSupporto1Managers.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                ' original_login() gives the login that opened the session even under
                ' impersonation, and suser_sid turns it into the binary SID stored on the
                ' workstation row.
                L_SQL = L_SQL & "   and Postazioni.SIDUtenteDominioAssociato = suser_sid(original_login())"
                objCmd01 = New SqlClient.SqlCommand(L_SQL, objCnt)
                Try
                    objDRD01 = objCmd01.ExecuteReader()
                Catch ex As Exception
                    L_Err = True
                    L_ErrMessage = ex.Message
                End Try
                If Not L_Err Then
                    With objDRD01
                        If .HasRows Then
                            .Read()
                            intCount = .Item(0)
                            If intCount > 0 Then
                                LSwAppartenenzaT1 = True
                            End If
                        End If
                        .Close()
                    End With
                    ' As in the workstation branch, level 2 and then group level are tried only
                    ' while nothing has matched.
                    If Not LSwAppartenenzaT1 Then
                        If SIDTipoGruppoSupporto2 <> GUID_NULLO Then
                            '
                            ' Controlla livello2 su utente.
                            '
                            L_SQL = "select count(*)"
                            L_SQL = L_SQL & " from TipiGruppoSupporto2Managers"
                            L_SQL = L_SQL & " inner join Postazioni"
                            L_SQL = L_SQL & "   on TipiGruppoSupporto2Managers.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            L_SQL = L_SQL & "   and TipiGruppoSupporto2Managers.SIDPostazione = Postazioni.SIDPostazione"
                            L_SQL = L_SQL & " where TipiGruppoSupporto2Managers.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            L_SQL = L_SQL & "   and TipiGruppoSupporto2Managers.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                            L_SQL = L_SQL & "   and TipiGruppoSupporto2Managers.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                            L_SQL = L_SQL & "   and Postazioni.SIDUtenteDominioAssociato = suser_sid(original_login())"
                            objCmd01 = New SqlClient.SqlCommand(L_SQL, objCnt)
                            Try
                                objDRD01 = objCmd01.ExecuteReader()
                            Catch ex As Exception
                                L_Err = True
                                L_ErrMessage = ex.Message
                            End Try
                            If Not L_Err Then
                                With objDRD01
                                    If .HasRows Then
                                        .Read()
                                        intCount = .Item(0)
                                        If intCount > 0 Then
                                            LSwAppartenenzaT2 = True
                                        End If
                                    End If
                                    .Close()
                                End With
                                If Not LSwAppartenenzaT2 Then
                                    If SIDGruppoSupporto <> GUID_NULLO Then
                                        '
                                        ' Controlla gruppo su utente.
                                        '
                                        L_SQL = "select count(*)"
                                        L_SQL = L_SQL & " from GruppiSupportoManagers"
                                        L_SQL = L_SQL & " inner join Postazioni"
                                        L_SQL = L_SQL & "   on GruppiSupportoManagers.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                                        L_SQL = L_SQL & "   and GruppiSupportoManagers.SIDPostazione = Postazioni.SIDPostazione"
                                        L_SQL = L_SQL & " where GruppiSupportoManagers.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                        L_SQL = L_SQL & "   and GruppiSupportoManagers.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                        L_SQL = L_SQL & "   and GruppiSupportoManagers.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                        L_SQL = L_SQL & "   and GruppiSupportoManagers.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                                        L_SQL = L_SQL & "   and Postazioni.SIDUtenteDominioAssociato = suser_sid(original_login())"
                                        objCmd01 = New SqlClient.SqlCommand(L_SQL, objCnt)
                                        Try
                                            objDRD01 = objCmd01.ExecuteReader()
                                        Catch ex As Exception
                                            L_Err = True
                                            L_ErrMessage = ex.Message
                                        End Try
                                        If Not L_Err Then
                                            With objDRD01
                                                If .HasRows Then
                                                    .Read()
                                                    intCount = .Item(0)
                                                    If intCount > 0 Then
                                                        LSwAppartenenzaGrp = True
                                                    End If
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

        ' A failed query leaves the remaining flags False, so an error gives False and never a
        ' partial True.
        objCnt.Close()

        ' The flags are OR-ed, so any matching level makes the caller a manager.
        LSwAppartenenza = LSwAppartenenzaT1 Or LSwAppartenenzaT2 Or LSwAppartenenzaGrp

        FNIsSupportGroupManager = LSwAppartenenza

    End Function

    ''' <summary>
    ''' Returns True when GruppiSupportoOperatori has at least one matching operator row. A NULL
    ''' operator SID gives False without any query. An explicit operator SID is matched on all keys;
    ''' otherwise the current login's SID is matched at the most specific level whose key is not
    ''' GUID_NULLO.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNIsSupportGroupMember(ByVal SIDOrganizzazione As SqlGuid, _
                                                  ByVal SIDTipoGruppoSupporto1 As Guid, _
                                                  ByVal SIDTipoGruppoSupporto2 As Guid, _
                                                  ByVal SIDGruppoSupporto As SqlGuid, _
                                                  ByVal SIDOperatoreNT As SqlBinary) As SqlBoolean
        '
        ' Controlla l'appartenenza ad un gruppo di supporto di un tecnico.
        '
        Dim objCmd01 As SqlCommand = Nothing
        Dim objCnt As SqlConnection
        Dim L_Err As Boolean = False
        Dim L_ErrMessage As String = ""
        Dim intCount As Integer
        Dim objDRD01 As SqlDataReader = Nothing

        Dim L_SQL As String = ""

        FNIsSupportGroupMember = False
        '
        objCnt = New SqlConnection("context connection=true")
        objCnt.Open()
        ' A NULL SIDOperatoreNT skips every query, leaving the default False.
        If Not SIDOperatoreNT.IsNull Then
            '
            ' SIDOperatoreNT dato.
            '
            If BinaryToSQLString(SIDOperatoreNT) <> "0x00" Then
                L_SQL = "select count(*)"
                L_SQL = L_SQL & " from GruppiSupportoOperatori"
                L_SQL = L_SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                L_SQL = L_SQL & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                L_SQL = L_SQL & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                L_SQL = L_SQL & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                ' BinaryToSQLString's text is placed unquoted, so it has to be a valid SQL binary
                ' literal.
                L_SQL = L_SQL & "   and SIDOperatoreNT = " & BinaryToSQLString(SIDOperatoreNT)
            ElseIf SIDGruppoSupporto <> GUID_NULLO Then
                '
                '  Gruppo di supporto.
                '
                L_SQL = "select count(*)"
                L_SQL = L_SQL & " from GruppiSupportoOperatori"
                L_SQL = L_SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                L_SQL = L_SQL & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                L_SQL = L_SQL & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                L_SQL = L_SQL & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                ' The current login's SID stands in for the operator when none was passed.
                L_SQL = L_SQL & "   and SIDOperatoreNT = suser_sid(original_login())"
            ElseIf SIDTipoGruppoSupporto2 <> GUID_NULLO Then
                '
                ' Tipo 2.
                '
                L_SQL = "select count(*)"
                L_SQL = L_SQL & " from GruppiSupportoOperatori"
                L_SQL = L_SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                L_SQL = L_SQL & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                L_SQL = L_SQL & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                L_SQL = L_SQL & "   and GruppiSupportoOperatori.SIDOperatoreNT = suser_sid(original_login())"
            ElseIf SIDTipoGruppoSupporto1 <> GUID_NULLO Then
                '
                ' Tipo 1.
                '
                L_SQL = "select count(*)"
                L_SQL = L_SQL & " from GruppiSupportoOperatori"
                L_SQL = L_SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                L_SQL = L_SQL & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                L_SQL = L_SQL & "   and GruppiSupportoOperatori.SIDOperatoreNT = suser_sid(original_login())"
            End If
            ' If the operator text is "0x00" and all three keys equal GUID_NULLO, no branch sets
            ' L_SQL, the empty command fails in ExecuteReader, the catch sets L_Err and the result
            ' stays False.
            objCmd01 = New SqlClient.SqlCommand(L_SQL, objCnt)
            Try
                objDRD01 = objCmd01.ExecuteReader()
            Catch ex As Exception
                L_Err = True
                L_ErrMessage = ex.Message
            End Try
            If Not L_Err Then
                With objDRD01
                    If .HasRows Then
                        .Read()
                        intCount = .Item(0)
                        If intCount > 0 Then
                            ' Any count above zero, for example 1 for a single matching row, gives
                            ' True.
                            FNIsSupportGroupMember = True
                        End If
                    End If
                    .Close()
                End With
            End If
        End If

        objCnt.Close()

    End Function

    ''' <summary>
    ''' Returns the trimmed DescrizioneOperatore of the first GruppiSupportoOperatori row matching
    ''' all four keys and the operator SID, or an empty string when there is no row, the query fails
    ''' or the column cannot be read as a string.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNOperatorDescription(ByVal SIDOrganizzazione As SqlGuid, _
                                                 ByVal SIDTipoGruppoSupporto1 As Guid, _
                                                 ByVal SIDTipoGruppoSupporto2 As Guid, _
                                                 ByVal SIDGruppoSupporto As SqlGuid, _
                                                 ByVal SIDOperatoreNT As SqlBinary) As SqlString
        '
        ' Restituisce la descrizione dell'operatore associato al gruppo..
        '
        Dim objCmd01 As SqlCommand = Nothing
        Dim objCnt As SqlConnection
        Dim L_Err As Boolean = False
        Dim objDRD01 As SqlDataReader = Nothing

        Dim L_SQL As String = ""

        FNOperatorDescription = ""
        '
        objCnt = New SqlConnection("context connection=true")
        objCnt.Open()
        L_SQL = "Select GruppiSupportoOperatori.DescrizioneOperatore"
        L_SQL = L_SQL & " from GruppiSupportoOperatori"
        L_SQL = L_SQL & " where GruppiSupportoOperatori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        L_SQL = L_SQL & "   and GruppiSupportoOperatori.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
        L_SQL = L_SQL & "   and GruppiSupportoOperatori.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
        L_SQL = L_SQL & "   and GruppiSupportoOperatori.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
        ' Unlike FNIsSupportGroupMember, there is no NULL or GUID_NULLO check here; every key goes
        ' straight into the filter.
        L_SQL = L_SQL & "   and GruppiSupportoOperatori.SIDOperatoreNT = " & BinaryToSQLString(SIDOperatoreNT)
        objCmd01 = New SqlClient.SqlCommand(L_SQL, objCnt)
        Try
            objDRD01 = objCmd01.ExecuteReader()
        Catch ex As Exception
            L_Err = True
        End Try
        If Not L_Err Then
            With objDRD01
                If .HasRows Then
                    ' Only the first row is read, so duplicate operator rows give the description
                    ' of whichever row the server returns first.
                    .Read()
                    Try
                        ' GetString throws on a NULL column; the empty catch then leaves the
                        ' empty-string default.
                        FNOperatorDescription = Trim(.GetString(0))
                    Catch exc As Exception
                    End Try
                End If
                .Close()
            End With
        End If
        '
        objCnt.Close()
    End Function

#End Region

#Region " TipiPianoOperativo "

    ''' <summary>
    ''' Returns True only when every given plan level has SwConsentiAperturaAllUsers set. Level 1 is
    ''' read first, and each later level is read only when its key differs from GUID_NULLO and the
    ''' previous level returned True; its value then replaces the result. Example: level 1 True,
    ''' level 2 True, level 3 GUID_NULLO gives True; level 1 True, level 2 False gives False, and
    ''' level 3 is not read.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoPianoOperativoConsentiAperturaAllUsers(ByVal SIDOrganizzazione As SqlGuid, _
                                                                        ByVal SIDTipoPianoOperativo1 As SqlGuid, _
                                                                        ByVal SIDTipoPianoOperativo2 As SqlGuid, _
                                                                        ByVal SIDTipoPianoOperativo3 As SqlGuid) _
                                                                        As SqlBoolean
        '
        ' Controlla il campo SwConsentiAperturaAllUsers associato al piano operativo.
        '
        Dim objCmd01 As SqlCommand = Nothing
        Dim objCnt As SqlConnection

        Dim L_SQL As String = ""
        Dim L_Err01 As Boolean = False

        Dim objDRD01 As SqlDataReader = Nothing

        ' Starts False, so a level-1 key equal to GUID_NULLO, a missing level-1 row or a failed
        ' query all give False.
        Dim LSwConsentiApertura As SqlBoolean = False
        '
        objCnt = New SqlConnection("context connection=true")
        objCnt.Open()

        ' The Finally closes the context connection even when GetBoolean throws on a NULL flag;
        ' that exception is not caught and leaves the function.
        Try
        If SIDTipoPianoOperativo1 <> GUID_NULLO Then
            L_SQL = "select SwConsentiAperturaAllUsers"
            L_SQL = L_SQL & " from TipiPianoOperativo1"
            L_SQL = L_SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            L_SQL = L_SQL & "   and SIDTipoPianoOperativo1 = '" & SIDTipoPianoOperativo1.ToString & "'"
            objCmd01 = New SqlClient.SqlCommand(L_SQL, objCnt)
            Try
                objDRD01 = objCmd01.ExecuteReader()
            Catch ex As Exception
                L_Err01 = True
            End Try
            If Not L_Err01 Then
                With objDRD01
                    If .HasRows Then
                        .Read()
                        LSwConsentiApertura = .GetBoolean(0)
                    End If
                    .Close()
                End With
                ' Deeper levels can only narrow permission: they are consulted only after the
                ' level above allowed opening.
                If LSwConsentiApertura = True Then
                    If SIDTipoPianoOperativo2 <> GUID_NULLO Then
                        ' Resetting first makes a missing level-2 row count as not allowed,
                        ' instead of keeping level 1's True.
                        LSwConsentiApertura = False
                        L_SQL = "select SwConsentiAperturaAllUsers"
                        L_SQL = L_SQL & " from TipiPianoOperativo2"
                        L_SQL = L_SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        L_SQL = L_SQL & "   and SIDTipoPianoOperativo1 = '" & SIDTipoPianoOperativo1.ToString & "'"
                        L_SQL = L_SQL & "   and SIDTipoPianoOperativo2 = '" & SIDTipoPianoOperativo2.ToString & "'"
                        objCmd01 = New SqlClient.SqlCommand(L_SQL, objCnt)
                        Try
                            objDRD01 = objCmd01.ExecuteReader()
                        Catch ex As Exception
                            L_Err01 = True
                        End Try
                        If Not L_Err01 Then
                            With objDRD01
                                If .HasRows Then
                                    .Read()
                                    LSwConsentiApertura = .GetBoolean(0)
                                End If
                                .Close()
                            End With
                            ' Level 3 follows the same rule: read only when level 2 allowed
                            ' opening and a level-3 key was given.
                            If LSwConsentiApertura = True Then
                                If SIDTipoPianoOperativo3 <> GUID_NULLO Then
                                    ' A missing level-3 row likewise gives False.
                                    LSwConsentiApertura = False
                                    L_SQL = "select SwConsentiAperturaAllUsers"
                                    L_SQL = L_SQL & " from TipiPianoOperativo3"
                                    L_SQL = L_SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    L_SQL = L_SQL & "   and SIDTipoPianoOperativo1 = '" & SIDTipoPianoOperativo1.ToString & "'"
                                    L_SQL = L_SQL & "   and SIDTipoPianoOperativo2 = '" & SIDTipoPianoOperativo2.ToString & "'"
                                    L_SQL = L_SQL & "   and SIDTipoPianoOperativo3 = '" & SIDTipoPianoOperativo3.ToString & "'"
                                    objCmd01 = New SqlClient.SqlCommand(L_SQL, objCnt)
                                    Try
                                        objDRD01 = objCmd01.ExecuteReader()
                                    Catch ex As Exception
                                        L_Err01 = True
                                    End Try
                                    If Not L_Err01 Then
                                        With objDRD01
                                            If .HasRows Then
                                                .Read()
                                                LSwConsentiApertura = .GetBoolean(0)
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

        ' The Return sits inside the Try, so the Finally runs after the return value is fixed and
        ' before control leaves the function.
        Return LSwConsentiApertura
        Finally
            objCnt.Close()
        End Try

    End Function

    ''' <summary>
    ''' Reads SwDisabled down the three plan levels using the same chaining as the opening check.
    ''' Level 1 is read, and level 2 is consulted only when level 1 is disabled and level 2's key is
    ''' not GUID_NULLO; its flag then replaces the result, and level 3 works the same way. Example:
    ''' level 1 disabled, level 2 enabled gives False and level 3 is not read; level 1 enabled gives
    ''' False straight away.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoPianoOperativoDisabled(ByVal SIDOrganizzazione As SqlGuid, _
                                                        ByVal SIDTipoPianoOperativo1 As SqlGuid, _
                                                        ByVal SIDTipoPianoOperativo2 As SqlGuid, _
                                                        ByVal SIDTipoPianoOperativo3 As SqlGuid) _
                                                        As SqlBoolean
        '
        ' Controlla il campo SwDisabled associato al piano operativo.
        '
        Dim objCmd01 As SqlCommand = Nothing
        Dim objCnt As SqlConnection

        Dim L_SQL As String = ""
        Dim L_Err01 As Boolean = False

        Dim objDRD01 As SqlDataReader = Nothing

        ' Starts False, so a missing level-1 row, a level-1 key equal to GUID_NULLO or a failed
        ' query all report not disabled.
        Dim LSwDisabled As SqlBoolean = False
        '
        objCnt = New SqlConnection("context connection=true")
        objCnt.Open()

        If SIDTipoPianoOperativo1 <> GUID_NULLO Then
            L_SQL = "select SwDisabled"
            L_SQL = L_SQL & " from TipiPianoOperativo1"
            L_SQL = L_SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            L_SQL = L_SQL & "   and SIDTipoPianoOperativo1 = '" & SIDTipoPianoOperativo1.ToString & "'"
            objCmd01 = New SqlClient.SqlCommand(L_SQL, objCnt)
            Try
                objDRD01 = objCmd01.ExecuteReader()
            Catch ex As Exception
                L_Err01 = True
            End Try
            If Not L_Err01 Then
                With objDRD01
                    If .HasRows Then
                        .Read()
                        LSwDisabled = .GetBoolean(0)
                    End If
                    .Close()
                End With
                ' Only a disabled level 1 leads to level 2 being read, and level 2's flag then
                ' decides the result.
                If LSwDisabled = True Then
                    If SIDTipoPianoOperativo2 <> GUID_NULLO Then
                        ' Cleared before the query so that a missing level-2 row gives False
                        ' instead of keeping level 1's True.
                        LSwDisabled = False
                        L_SQL = "select SwDisabled"
                        L_SQL = L_SQL & " from TipiPianoOperativo2"
                        L_SQL = L_SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        L_SQL = L_SQL & "   and SIDTipoPianoOperativo1 = '" & SIDTipoPianoOperativo1.ToString & "'"
                        L_SQL = L_SQL & "   and SIDTipoPianoOperativo2 = '" & SIDTipoPianoOperativo2.ToString & "'"
                        objCmd01 = New SqlClient.SqlCommand(L_SQL, objCnt)
                        Try
                            objDRD01 = objCmd01.ExecuteReader()
                        Catch ex As Exception
                            L_Err01 = True
                        End Try
                        If Not L_Err01 Then
                            With objDRD01
                                If .HasRows Then
                                    .Read()
                                    LSwDisabled = .GetBoolean(0)
                                End If
                                .Close()
                            End With
                            If LSwDisabled = True Then
                                If SIDTipoPianoOperativo3 <> GUID_NULLO Then
                                    ' Cleared before the query so that a missing level-3 row gives
                                    ' False.
                                    LSwDisabled = False
                                    L_SQL = "select SwDisabled"
                                    L_SQL = L_SQL & " from TipiPianoOperativo3"
                                    L_SQL = L_SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    L_SQL = L_SQL & "   and SIDTipoPianoOperativo1 = '" & SIDTipoPianoOperativo1.ToString & "'"
                                    L_SQL = L_SQL & "   and SIDTipoPianoOperativo2 = '" & SIDTipoPianoOperativo2.ToString & "'"
                                    L_SQL = L_SQL & "   and SIDTipoPianoOperativo3 = '" & SIDTipoPianoOperativo3.ToString & "'"
                                    objCmd01 = New SqlClient.SqlCommand(L_SQL, objCnt)
                                    Try
                                        objDRD01 = objCmd01.ExecuteReader()
                                    Catch ex As Exception
                                        L_Err01 = True
                                    End Try
                                    If Not L_Err01 Then
                                        With objDRD01
                                            If .HasRows Then
                                                .Read()
                                                LSwDisabled = .GetBoolean(0)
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

        ' Here the close is not inside a Finally, so it runs only when no exception escapes the
        ' queries above, such as GetBoolean on a NULL flag.
        objCnt.Close()
        Return LSwDisabled

    End Function

#End Region

#End Region

End Class

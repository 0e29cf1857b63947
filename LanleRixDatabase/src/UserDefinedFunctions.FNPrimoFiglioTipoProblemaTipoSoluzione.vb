' Holds SQL CLR scalar functions that read through the caller's context connection. Each one
' builds a T-SQL query by pasting GUID text into literals, runs it, and reads at most the first
' row. The first four return the first child id found in TipiProblema2/3 or TipiSoluzione2/3 for
' the given parent ids, or GUID_NULLO if there is none. The other three return a SqlBoolean:
' call-type authorization from TipiChiamataTipiProblemaAutorizzati, an approval flag checked level
' by level, and object authorization delegated to T-SQL functions. The functions share no state,
' and each one opens and closes its own connection on the paths that query.
#Region " Imports "

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server
Imports System.Xml.Schema
Imports System.Xml.Serialization

#End Region

Partial Public Class UserDefinedFunctions

    ''' <summary>
    ''' Returns SIDTipoProblema2 from the first TipiProblema2 row matching the organization and
    ''' level-1 id. With no ORDER BY, "first" is whatever row the server yields first. Returns
    ''' GUID_NULLO when either argument is NULL, the query fails or no row matches.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNPrimoTipoProblema2Figlio(SIDOrganizzazione As SqlGuid, _
                                                    SIDTipoProblema1 As SqlGuid) As SqlGuid


        ' GUID_NULLO is the default, so every path that finds nothing returns it.
        Dim ris As SqlGuid = GUID_NULLO
        Dim cmd As SqlCommand = Nothing
        Dim cnSQL As SqlConnection

        Dim SQLStr As String
        Dim Errore As Boolean
        Dim dtrRDR As SqlDataReader = Nothing

        SQLStr = ""
        Errore = False

        ' VB's And does not short-circuit, so both IsNull checks always run. A NULL in either
        ' argument skips the connection and query entirely.
        If Not SIDOrganizzazione.IsNull And _
           Not SIDTipoProblema1.IsNull Then

            ' The context connection reuses the calling session, which is why the SqlFunction
            ' attribute declares DataAccessKind.Read. A UDF that reads data without that
            ' declaration is rejected by SQL Server.
            cnSQL = New SqlConnection("context connection=true")
            cnSQL.Open()

            SQLStr = "select SIDTipoProblema2"
            SQLStr = SQLStr + " from TipiProblema2"
            ' SqlGuid.ToString gives the standard hyphenated form, which SQL Server implicitly
            ' converts from the quoted literal to uniqueidentifier for the comparison.
            SQLStr = SQLStr + " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
            SQLStr = SQLStr + "   and SIDTipoProblema1 = '" + SIDTipoProblema1.ToString + "'"

            cmd = New SqlCommand(SQLStr, cnSQL)

            ' A failing query is swallowed here. Errore stays True, dtrRDR stays Nothing, and the
            ' If below keeps it from being used, so the result is GUID_NULLO.
            Try
                dtrRDR = cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
            End Try

            If Not Errore Then
                With dtrRDR
                    ' Only one Read is done, so any further matching rows are ignored. GetGuid has
                    ' no Try here, unlike the TipoSoluzione variants, so a NULL column value
                    ' raises out of the function.
                    If .HasRows Then
                        .Read()
                        ris = .GetGuid(0)
                    End If
                    .Close()
                End With
            End If

            cnSQL.Close()

        End If

        Return ris

    End Function

    ''' <summary>
    ''' Same lookup as the level-2 version, one level deeper: the first SIDTipoProblema3 in
    ''' TipiProblema3 for the organization and the level-1 and level-2 parents. It returns
    ''' GUID_NULLO if any of the three arguments is NULL or nothing matches.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNPrimoTipoProblema3Figlio(SIDOrganizzazione As SqlGuid, _
                                                    SIDTipoProblema1 As SqlGuid, _
                                                    SIDTipoProblema2 As SqlGuid) As SqlGuid


        Dim ris As SqlGuid = GUID_NULLO
        Dim cmd As SqlCommand = Nothing
        Dim cnSQL As SqlConnection

        Dim SQLStr As String
        Dim Errore As Boolean
        Dim dtrRDR As SqlDataReader = Nothing

        SQLStr = ""
        Errore = False

        If Not SIDOrganizzazione.IsNull And _
           Not SIDTipoProblema1.IsNull And _
           Not SIDTipoProblema2.IsNull Then


            cnSQL = New SqlConnection("context connection=true")
            cnSQL.Open()

            SQLStr = "select SIDTipoProblema3"
            SQLStr = SQLStr + " from TipiProblema3"
            SQLStr = SQLStr + " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
            SQLStr = SQLStr + "   and SIDTipoProblema1 = '" + SIDTipoProblema1.ToString + "'"
            SQLStr = SQLStr + "   and SIDTipoProblema2 = '" + SIDTipoProblema2.ToString + "'"

            cmd = New SqlCommand(SQLStr, cnSQL)

            Try
                dtrRDR = cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
            End Try

            If Not Errore Then
                With dtrRDR
                    If .HasRows Then
                        .Read()
                        ris = .GetGuid(0)
                    End If
                    .Close()
                End With
            End If

            cnSQL.Close()

        End If

        Return ris

    End Function

    ''' <summary>
    ''' Returns the first SIDTipoSoluzione2 in TipiSoluzione2 for the organization and level-1
    ''' solution id. It returns GUID_NULLO on NULL input, a query error, no row, or a value GetGuid
    ''' cannot read.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNPrimoTipoSoluzione2Figlio(SIDOrganizzazione As SqlGuid, _
                                                      SIDTipoSoluzione1 As SqlGuid) As SqlGuid


        Dim ris As SqlGuid = GUID_NULLO
        Dim cmd As SqlCommand = Nothing
        Dim cnSQL As SqlConnection

        Dim SQLStr As String
        Dim Errore As Boolean
        Dim dtrRDR As SqlDataReader = Nothing

        SQLStr = ""
        Errore = False

        If Not SIDOrganizzazione.IsNull And _
           Not SIDTipoSoluzione1.IsNull Then

            cnSQL = New SqlConnection("context connection=true")
            cnSQL.Open()

            SQLStr = "select SIDTipoSoluzione2"
            SQLStr = SQLStr + " from TipiSoluzione2"
            SQLStr = SQLStr + " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
            SQLStr = SQLStr + "   and SIDTipoSoluzione1 = '" + SIDTipoSoluzione1.ToString + "'"

            cmd = New SqlCommand(SQLStr, cnSQL)

            Try
                dtrRDR = cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
            End Try

            If Not Errore Then
                With dtrRDR
                    If .HasRows Then
                        .Read()
                        ' This empty Catch means a NULL or unreadable column leaves ris at
                        ' GUID_NULLO instead of raising.
                        Try
                            ris = .GetGuid(0)
                        Catch ex As Exception

                        End Try
                    End If
                    .Close()
                End With
            End If

            cnSQL.Close()

        End If

        Return ris

    End Function

    ''' <summary>
    ''' Three-key solution lookup in TipiSoluzione3, structured like the level-2 one. A NULL in any
    ''' of the three arguments returns GUID_NULLO without querying.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNPrimoTipoSoluzione3Figlio(SIDOrganizzazione As SqlGuid, _
                                                      SIDTipoSoluzione1 As SqlGuid, _
                                                      SIDTipoSoluzione2 As SqlGuid) As SqlGuid


        Dim ris As SqlGuid = GUID_NULLO
        Dim cmd As SqlCommand = Nothing
        Dim cnSQL As SqlConnection

        Dim SQLStr As String
        Dim Errore As Boolean
        Dim dtrRDR As SqlDataReader = Nothing

        SQLStr = ""
        Errore = False

        If Not SIDOrganizzazione.IsNull And _
           Not SIDTipoSoluzione1.IsNull And _
           Not SIDTipoSoluzione2.IsNull Then

            cnSQL = New SqlConnection("context connection=true")
            cnSQL.Open()

            SQLStr = "select SIDTipoSoluzione3"
            SQLStr = SQLStr + " from TipiSoluzione3"
            SQLStr = SQLStr + " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
            SQLStr = SQLStr + "   and SIDTipoSoluzione1 = '" + SIDTipoSoluzione1.ToString + "'"
            SQLStr = SQLStr + "   and SIDTipoSoluzione2 = '" + SIDTipoSoluzione2.ToString + "'"

            cmd = New SqlCommand(SQLStr, cnSQL)

            Try
                dtrRDR = cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
            End Try

            If Not Errore Then
                With dtrRDR
                    If .HasRows Then
                        .Read()
                        ' As in the level-2 solution lookup, a GetGuid failure is ignored and
                        ' GUID_NULLO is returned.
                        Try
                            ris = .GetGuid(0)
                        Catch ex As Exception

                        End Try
                    End If
                    .Close()
                End With
            End If

            cnSQL.Close()

        End If

        Return ris

    End Function

    ''' <summary>
    ''' Decides whether a problem classification is authorized for a call type. The deepest given
    ''' level is checked in TipiChiamataTipiProblemaAutorizzati, where a GUID_NULLO in a level
    ''' column acts as a wildcard for that level. Example: level1=A and level2=GUID_NULLO queries
    ''' SIDTipoProblema1 rows equal to GUID_NULLO or A. Any returned row then passes the checks
    ''' below, and no row gives False.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoChiamataTipoProblemaAutorizzato(SIDOrganizzazione As SqlGuid, _
                                                                 SIDTipoChiamata As SqlGuid, _
                                                                 SIDTipoProblema1 As SqlGuid, _
                                                                 SIDTipoProblema2 As SqlGuid, _
                                                                 SIDTipoProblema3 As SqlGuid) As SqlBoolean


        Dim ris As SqlBoolean = False
        Dim cmd As SqlCommand = Nothing
        Dim cnSQL As SqlConnection
        Dim nCol As Integer
        Dim gui As System.Guid

        Dim SQLStr As String
        Dim Errore As Boolean
        Dim dtrRDR As SqlDataReader = Nothing

        SQLStr = ""
        Errore = False
        gui = GUID_NULLO
        nCol = 0

        ' The connection is opened before the GUID_SISTEMA shortcut, so it is opened even when no
        ' query runs. It is closed after the If on both branches.
        cnSQL = New SqlConnection("context connection=true")
        cnSQL.Open()

        ' GUID_SISTEMA at level 1 is authorized outright, without consulting the table.
        If SIDTipoProblema1 = GUID_SISTEMA Then
            ris = True
        Else
            ' The depth is chosen here. Level 2 equal to GUID_NULLO means only level 1 is checked.
            ' Otherwise, level 3 equal to Guid.Empty means levels 1–2 are checked, else all three.
            If SIDTipoProblema2 = GUID_NULLO Then

                SQLStr = "select SIDTipoProblema1"
                SQLStr = SQLStr + " from TipiChiamataTipiProblemaAutorizzati"
                SQLStr = SQLStr + " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                SQLStr = SQLStr + "   and SIDTipoChiamata = '" + SIDTipoChiamata.ToString + "'"
                ' Each level condition accepts either the wildcard row value GUID_NULLO or the
                ' requested id, so one table row can authorize a whole subtree.
                SQLStr = SQLStr + "   and (SIDTipoProblema1 = '" + GUID_NULLO.ToString + "'"
                SQLStr = SQLStr + "          or SIDTipoProblema1 = '" + SIDTipoProblema1.ToString + "')"

            Else

                If SIDTipoProblema3 = Guid.Empty Then

                    SQLStr = "select SIDTipoProblema2"
                    SQLStr = SQLStr + " from TipiChiamataTipiProblemaAutorizzati"
                    SQLStr = SQLStr + " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    SQLStr = SQLStr + "   and SIDTipoChiamata = '" + SIDTipoChiamata.ToString + "'"
                    SQLStr = SQLStr + "   and (SIDTipoProblema1 = '" + GUID_NULLO.ToString + "'"
                    SQLStr = SQLStr + "          or SIDTipoProblema1 = '" + SIDTipoProblema1.ToString + "')"
                    SQLStr = SQLStr + "   and (SIDTipoProblema2 = '" + GUID_NULLO.ToString + "'"
                    SQLStr = SQLStr + "          or SIDTipoProblema2 = '" + SIDTipoProblema2.ToString + "')"

                Else

                    SQLStr = "select SIDTipoProblema3"
                    SQLStr = SQLStr + " from TipiChiamataTipiProblemaAutorizzati"
                    SQLStr = SQLStr + " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    SQLStr = SQLStr + "   and SIDTipoChiamata = '" + SIDTipoChiamata.ToString + "'"
                    SQLStr = SQLStr + "   and (SIDTipoProblema1 = '" + GUID_NULLO.ToString + "'"
                    SQLStr = SQLStr + "          or SIDTipoProblema1 = '" + SIDTipoProblema1.ToString + "')"
                    SQLStr = SQLStr + "   and (SIDTipoProblema2 = '" + GUID_NULLO.ToString + "'"
                    SQLStr = SQLStr + "          or SIDTipoProblema2 = '" + SIDTipoProblema2.ToString + "')"
                    SQLStr = SQLStr + "   and (SIDTipoProblema3 = '" + GUID_NULLO.ToString + "'"
                    SQLStr = SQLStr + "          or SIDTipoProblema3 = '" + SIDTipoProblema3.ToString + "')"

                End If
            End If

            cmd = New SqlCommand(SQLStr, cnSQL)

            Try
                dtrRDR = cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
            End Try

            ' If the query failed, ris keeps its initial False, so an error denies authorization.
            If Not Errore Then
                With dtrRDR
                    If .HasRows Then
                        .Read()
                        nCol = 0
                        gui = .GetGuid(nCol)
                        ' The selected column is the deepest level being checked. A wildcard value
                        ' there authorizes immediately.
                        If gui = GUID_NULLO Then
                            ris = True
                        Else
                            ' The same depth tests as the query builder pick which argument the
                            ' column must equal. The WHERE clause already limited the column to
                            ' GUID_NULLO or that argument, so a returned row reaches True.
                            If SIDTipoProblema2 = GUID_NULLO Then
                                If CType(gui, SqlGuid) = SIDTipoProblema1 Then
                                    ris = True
                                Else
                                    ris = False
                                End If
                            Else
                                If SIDTipoProblema3 = Guid.Empty Then
                                    If CType(gui, SqlGuid) = SIDTipoProblema2 Then
                                        ris = True
                                    Else
                                        ris = False
                                    End If
                                Else
                                    If CType(gui, SqlGuid) = SIDTipoProblema3 Then
                                        ris = True
                                    Else
                                        ris = False
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' No matching row means no authorization rule exists, so the result is
                        ' False.
                        ris = False
                    End If
                    .Close()
                End With
            End If

        End If

        cnSQL.Close()

        Return ris

    End Function

    ''' <summary>
    ''' Returns whether explicit approval is required, walking TipiProblema1, then 2, then 3. A
    ''' deeper level is read only when the shallower flag is True and that level id is not
    ''' GUID_NULLO. Example: L1 flag True, L2 given with flag False gives False, and L3 is never
    ''' queried. If level 1 is GUID_NULLO, the result is False without any query.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
 Public Shared Function FNTipoProblemaIlTicketRichiedeApprovazioneEsplicita(SIDOrganizzazione As SqlGuid, _
                                                              SIDTipoProblema1 As SqlGuid, _
                                                              SIDTipoProblema2 As SqlGuid, _
                                                              SIDTipoProblema3 As SqlGuid) As SqlBoolean

        Dim ris As SqlBoolean = False
        Dim cmd As SqlCommand = Nothing
        Dim cnSQL As SqlConnection

        Dim SQLStr As String
        Dim Errore As Boolean
        Dim dtrRDR As SqlDataReader = Nothing

        SQLStr = ""
        Errore = False

        cnSQL = New SqlConnection("context connection=true")
        cnSQL.Open()


        ' A GUID_NULLO level-1 id skips every lookup. The connection is still opened and closed
        ' around it.
        If SIDTipoProblema1 <> GUID_NULLO Then

            SQLStr = "select SwIlTicketRichiedeApprovazioneEsplicita"
            SQLStr = SQLStr + " from TipiProblema1"
            SQLStr = SQLStr + " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
            SQLStr = SQLStr + "   and SIDTipoProblema1 = '" + SIDTipoProblema1.ToString + "'"

            cmd = New SqlCommand(SQLStr, cnSQL)

            Try
                dtrRDR = cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
            End Try

            If Not Errore Then

                With dtrRDR
                    If .HasRows Then
                        .Read()
                        ' GetBoolean is not guarded, so a NULL flag raises out of the function
                        ' instead of giving False.
                        ris = .GetBoolean(0)
                    Else
                        ris = False
                    End If
                    ' The reader must be closed before the next ExecuteReader on the same context
                    ' connection, which allows only one open reader at a time.
                    .Close()
                End With

                ' A True level-1 flag alone is the result when level 2 is GUID_NULLO. Deeper
                ' levels can only narrow it to False.
                If ris = True Then

                    If SIDTipoProblema2 <> GUID_NULLO Then

                        ' Resetting to False means a failed or empty level-2 query returns False
                        ' rather than keeping the level-1 True.
                        ris = False

                        SQLStr = "select SwIlTicketRichiedeApprovazioneEsplicita"
                        SQLStr = SQLStr + " from TipiProblema2"
                        SQLStr = SQLStr + " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                        SQLStr = SQLStr + "   and SIDTipoProblema1 = '" + SIDTipoProblema1.ToString + "'"
                        SQLStr = SQLStr + "   and SIDTipoProblema2 = '" + SIDTipoProblema2.ToString + "'"

                        ' cmd is replaced and the same Errore flag is reused. Errore can only be
                        ' False here, because the outer If Not Errore already passed.
                        cmd = New SqlCommand(SQLStr, cnSQL)

                        Try
                            dtrRDR = cmd.ExecuteReader()
                        Catch ex As Exception
                            Errore = True
                        End Try

                        If Not Errore Then

                            With dtrRDR
                                If .HasRows Then
                                    .Read()
                                    ris = .GetBoolean(0)
                                Else
                                    ris = False
                                End If
                                .Close()
                            End With

                            If ris = True Then

                                If SIDTipoProblema3 <> GUID_NULLO Then

                                    ' The same reset as at level 2, so a level-3 failure or a
                                    ' missing row yields False.
                                    ris = False

                                    SQLStr = "select SwIlTicketRichiedeApprovazioneEsplicita"
                                    SQLStr = SQLStr + " from TipiProblema3"
                                    SQLStr = SQLStr + " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                                    SQLStr = SQLStr + "   and SIDTipoProblema1 = '" + SIDTipoProblema1.ToString + "'"
                                    SQLStr = SQLStr + "   and SIDTipoProblema2 = '" + SIDTipoProblema2.ToString + "'"
                                    SQLStr = SQLStr + "   and SIDTipoProblema3 = '" + SIDTipoProblema3.ToString + "'"

                                    cmd = New SqlCommand(SQLStr, cnSQL)

                                    Try
                                        dtrRDR = cmd.ExecuteReader()
                                    Catch ex As Exception
                                        Errore = True
                                    End Try

                                    If Not Errore Then

                                        With dtrRDR
                                            If .HasRows Then
                                                .Read()
                                                ris = .GetBoolean(0)
                                            Else
                                                ris = False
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

        ' This single Close covers every branch, including the one where level 1 was GUID_NULLO
        ' and no query ran.
        cnSQL.Close()

        Return ris

    End Function

    ''' <summary>
    ''' Checks whether an object of the given type may be used with a problem classification by
    ''' calling T-SQL scalar functions. A GUID_NULLO level-1 id returns True without opening a
    ''' connection. Every query returns two bit columns, and the result is their OR.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaTipoOggettoAutorizzato(SIDOrganizzazione As SqlGuid, _
                                                                 SIDTipoProblema1 As SqlGuid, _
                                                                 SIDTipoProblema2 As SqlGuid, _
                                                                 SIDTipoProblema3 As SqlGuid, _
                                                                 TipoOggetto As SqlByte, _
                                                                 SIDOggetto As Guid) As SqlBoolean


        Dim ris As SqlBoolean = False
        Dim cmd As SqlCommand = Nothing
        Dim cnSQL As SqlConnection
        Dim nCol As Integer
        Dim gui As System.Guid
        ' ToE holds TipoOggetto as a TipoOggettoChiamata, so the Select Case can compare it
        ' against the enum members.
        Dim ToE As TipoOggettoChiamata

        Dim SQLStr As String
        Dim Errore As Boolean
        Dim dtrRDR As SqlDataReader = Nothing

        SQLStr = ""
        Errore = False
        gui = GUID_NULLO
        ToE = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        nCol = 0

        If SIDTipoProblema1 = GUID_NULLO Then
            ris = True
        Else

            cnSQL = New SqlConnection("context connection=true")
            cnSQL.Open()

            ' The SqlByte is converted implicitly to the enum. An out-of-range byte simply matches
            ' no Case below.
            ToE = TipoOggetto

            Select Case ToE

                Case TipoOggettoChiamata.OGGETTO_HARDWARE

                    ' For hardware, the query returns two columns: direct authorization of the
                    ' object and authorization through its workstation. Either one being true
                    ' authorizes. SIDOggetto is a plain Guid, so its ToString cannot produce SQL
                    ' NULL.
                    SQLStr = "select dbo.FNTipoProblemaOggettoHardwareAutorizzato('" + SIDOrganizzazione.ToString + "',"
                    SQLStr = SQLStr + "         '" + SIDTipoProblema1.ToString + "',"
                    SQLStr = SQLStr + "         '" + SIDTipoProblema2.ToString + "',"
                    SQLStr = SQLStr + "         '" + SIDTipoProblema3.ToString + "',"
                    SQLStr = SQLStr + "         '" + SIDOggetto.ToString + "'),"
                    SQLStr = SQLStr + "dbo.FNTipoProblemaOggettoHardwareInPostazioneAutorizzata("
                    SQLStr = SQLStr + "         '" + SIDOrganizzazione.ToString + "',"
                    SQLStr = SQLStr + "         '" + SIDTipoProblema1.ToString + "',"
                    SQLStr = SQLStr + "         '" + SIDTipoProblema2.ToString + "',"
                    SQLStr = SQLStr + "         '" + SIDTipoProblema3.ToString + "',"
                    SQLStr = SQLStr + "         '" + SIDOggetto.ToString + "')"

                Case TipoOggettoChiamata.POSTAZIONE

                    SQLStr = "select dbo.FNTipoProblemaPostazioneAutorizzata('" + SIDOrganizzazione.ToString + "',"
                    SQLStr = SQLStr + "         '" + SIDTipoProblema1.ToString + "',"
                    SQLStr = SQLStr + "         '" + SIDTipoProblema2.ToString + "',"
                    SQLStr = SQLStr + "         '" + SIDTipoProblema3.ToString + "',"
                    ' The constant second column keeps the two-column shape read at the end. Since
                    ' OR with 0 changes nothing, only the workstation function decides.
                    SQLStr = SQLStr + "         '" + SIDOggetto.ToString + "'), cast(0 as bit)"

                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE

                    SQLStr = "select dbo.FNTipoProblemaServizioEnterpriseAutorizzato('" + SIDOrganizzazione.ToString + "',"
                    SQLStr = SQLStr + "         '" + SIDTipoProblema1.ToString + "',"
                    SQLStr = SQLStr + "         '" + SIDTipoProblema2.ToString + "',"
                    SQLStr = SQLStr + "         '" + SIDTipoProblema3.ToString + "',"
                    SQLStr = SQLStr + "         '" + SIDOggetto.ToString + "'), cast(0 as bit)"

                ' For any other type, SQLStr stays empty. ExecuteReader then rejects the empty
                ' CommandText, the Catch sets Errore, and ris stays False.
                Case Else

                    ris = False

            End Select

            cmd = New SqlCommand(SQLStr, cnSQL)

            Try
                dtrRDR = cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
            End Try

            If Not Errore Then
                With dtrRDR
                    If .HasRows Then
                        .Read()
                        ' Column 0 OR column 1. Both are read with GetBoolean, so each function
                        ' must return a non-NULL bit for this line to succeed.
                        ris = .GetBoolean(0) Or .GetBoolean(1)
                    End If
                    .Close()
                End With
            End If

            ' Closed inside the Else because the connection is opened only on this path. The
            ' GUID_NULLO shortcut never creates it.
            cnSQL.Close()

        End If

        Return ris

    End Function

End Class

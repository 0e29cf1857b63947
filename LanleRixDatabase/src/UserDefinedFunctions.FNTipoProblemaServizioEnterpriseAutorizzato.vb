' Two SQL CLR scalar functions decide, for an organization and a chain of up to three nested
' problem-type levels, whether something is allowed. Both run on the caller's context connection
' and walk the levels in order, going deeper only while the previous level approved and the next
' level's ID isn't GUID_NULLO. The first starts from
' dbo.FNTipoProblemaAutorizzazionePerServiziEnterprise on the full chain, then narrows it with the
' self-service flag stored on each level's row in TipiProblema1/2/3. The second checks, per level,
' for a row in that level's ServiziEnterpriseAutorizzati table naming the requested service or the
' GUID_NULLO wildcard, and requires the same SQL function, evaluated down to that level, to return
' true. In both, a failed query, a missing row or a false value ends the walk with False.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server

Imports LanleRix.Database.AAA_Funzioni_Visual_Basic

Partial Public Class UserDefinedFunctions

    ''' <summary>
    ''' DataAccess:=DataAccessKind.Read is what lets the body query through the context connection;
    ''' without it SQL Server rejects the data access when the function is called from T-SQL. True
    ''' needs the SQL function and every level that isn't skipped to agree.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaSelfService(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoProblema1 As SqlGuid, ByVal SIDTipoProblema2 As SqlGuid, ByVal SIDTipoProblema3 As SqlGuid) As SqlBoolean

        ' Starts False, so a failed first query leaves the answer False.
        Dim SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService As SqlBoolean = False

        Dim cmd As SqlCommand = Nothing
        Dim cn As SqlConnection
        Dim cmdrd As SqlDataReader = Nothing

        Dim QRY As String = ""
        ' Set by any failed ExecuteReader and never cleared. Every later query sits inside an If
        ' Not ErroreLetturaRecord, so one failure stops the walk with the result's current value.
        Dim ErroreLetturaRecord As Boolean = False


        ' The context connection reuses the calling session, so queries run inside the caller's
        ' transaction and database. Only one reader can be open on it at a time, which is why each
        ' reader is closed before the next command is built.
        cn = New SqlConnection("context connection=true")
        cn.Open()


        ' SqlGuid.ToString gives the hyphenated 36-character form, which SQL Server converts from
        ' the quoted string to uniqueidentifier for the function's parameters.
        QRY = "select dbo.FNTipoProblemaAutorizzazionePerServiziEnterprise('" & SIDOrganizzazione.ToString & "',"
        QRY = QRY & "'" & SIDTipoProblema1.ToString() & "',"
        QRY = QRY & "'" & SIDTipoProblema2.ToString() & "',"
        QRY = QRY & "'" & SIDTipoProblema3.ToString() & "')"

        cmd = New SqlCommand(QRY, cn)
        ' A failure is swallowed here; the result stays False from its initial value and the rest
        ' of the method is skipped.
        Try
            cmdrd = cmd.ExecuteReader()
        Catch ex As Exception
            ErroreLetturaRecord = True
        End Try

        If Not ErroreLetturaRecord Then

            With cmdrd
                ' Only the first row is read; a scalar select returns exactly one row, so an empty
                ' result would just leave False.
                If .HasRows Then
                    .Read()
                    SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService = .GetBoolean(0)
                End If
                .Close()
            End With

            ' Each further level runs only while the result so far is True, so a False at any
            ' level is final. For example, function True and TipiProblema1 flag False returns
            ' False without reading TipiProblema2.
            If SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService = True Then
                ' GUID_NULLO marks an absent level. If level 1 is GUID_NULLO, the function's
                ' result is returned as is, and levels 2 and 3 are never looked at even if they
                ' hold other IDs, because the checks are nested.
                If SIDTipoProblema1 <> GUID_NULLO Then

                    ' Reset before the read, so a missing TipiProblema1 row or a failed query
                    ' gives False.
                    SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService = False

                    ' Reads the self-service flag stored on the level-1 problem type for this
                    ' organization, keyed by organization plus level-1 ID.
                    QRY = "select SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService"
                    QRY = QRY & " from TipiProblema1"
                    QRY = QRY & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    QRY = QRY & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"

                    cmd = New SqlCommand(QRY, cn)
                    Try
                        cmdrd = cmd.ExecuteReader()
                    Catch ex As Exception
                        ErroreLetturaRecord = True
                    End Try

                    If Not ErroreLetturaRecord Then

                        With cmdrd
                            If .HasRows Then
                                .Read()
                                SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService = .GetBoolean(0)
                            End If
                            .Close()
                        End With

                        If SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService = True Then
                            If SIDTipoProblema2 <> GUID_NULLO Then

                                SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService = False

                                ' The level-2 row is keyed by organization and both level IDs, so
                                ' the same level-2 ID under another level-1 parent is a different
                                ' row with its own flag.
                                QRY = "select SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService"
                                QRY = QRY & " from TipiProblema2"
                                QRY = QRY & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                QRY = QRY & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
                                QRY = QRY & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString() & "'"

                                cmd = New SqlCommand(QRY, cn)
                                Try
                                    cmdrd = cmd.ExecuteReader()
                                Catch ex As Exception
                                    ErroreLetturaRecord = True
                                End Try

                                If Not ErroreLetturaRecord Then

                                    With cmdrd
                                        If .HasRows Then
                                            .Read()
                                            SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService = .GetBoolean(0)
                                        End If
                                        .Close()
                                    End With

                                    If SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService = True Then
                                        If SIDTipoProblema3 <> GUID_NULLO Then

                                            SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService = False

                                            ' Level 3 uses the full three-ID key; when all three
                                            ' levels are given, its flag is the final answer.
                                            QRY = "select SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService"
                                            QRY = QRY & " from TipiProblema3"
                                            QRY = QRY & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                            QRY = QRY & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
                                            QRY = QRY & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString() & "'"
                                            QRY = QRY & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString() & "'"

                                            cmd = New SqlCommand(QRY, cn)
                                            Try
                                                cmdrd = cmd.ExecuteReader()
                                            Catch ex As Exception
                                                ErroreLetturaRecord = True
                                            End Try

                                            If Not ErroreLetturaRecord Then

                                                With cmdrd
                                                    If .HasRows Then
                                                        .Read()
                                                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService = .GetBoolean(0)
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

        ' Reached after the walk stops at any level or after a caught query failure, so the
        ' context connection is closed before returning.
        cn.Close()

        ' Never Null: the variable is only set from the False literal or from GetBoolean.
        Return SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService

    End Function


    ''' <summary>
    ''' Answers whether SIDServizioEnterprise may be used with the given problem-type chain. At each
    ''' level, a row whose SIDServizioEnterprise is GUID_NULLO acts as an entry for any service.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaServizioEnterpriseAutorizzato(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoProblema1 As SqlGuid, ByVal SIDTipoProblema2 As SqlGuid, ByVal SIDTipoProblema3 As SqlGuid, ByVal SIDServizioEnterprise As SqlGuid) As SqlBoolean

        ' Starts False, so a failed level-1 query leaves the answer False.
        Dim SwOK As SqlBoolean = False

        Dim cmd As SqlCommand = Nothing
        Dim cn As SqlConnection
        Dim cmdrd As SqlDataReader = Nothing

        Dim QRY As String = ""
        Dim ErroreLetturaRecord As Boolean = False

        ' Service ID of the row read at the current level; reset to GUID_NULLO before each query.
        Dim SIDServizioEnterpriseAutorizzato As Guid = GUID_NULLO
        Dim SwAutorizzato As Boolean = False
        ' Column index into the reader: 0 is SIDServizioEnterprise, 1 is the function result.
        Dim i As Integer = 0


        cn = New SqlConnection("context connection=true")
        cn.Open()

        ' No level-1 problem type means no restriction: the answer is True without running any
        ' query, whatever the other IDs hold.
        If SIDTipoProblema1 = GUID_NULLO Then
            SwOK = True
        Else
            SIDServizioEnterpriseAutorizzato = GUID_NULLO

            ' The function's arguments depend only on the input IDs, not on the row, so every
            ' matching row carries the same second column. Later levels are passed as GUID_NULLO,
            ' so only the chain down to level 1 is evaluated.
            QRY = "select SIDServizioEnterprise,"
            QRY = QRY & "    dbo.FNTipoProblemaAutorizzazionePerServiziEnterprise('" & SIDOrganizzazione.ToString() & "',"
            QRY = QRY & "   '" & SIDTipoProblema1.ToString() & "',"
            QRY = QRY & "   '" & GUID_NULLO.ToString() & "',"
            QRY = QRY & "   '" & GUID_NULLO.ToString() & "')"
            QRY = QRY & " from TipiProblema1ServiziEnterpriseAutorizzati"
            QRY = QRY & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
            QRY = QRY & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            ' Matches both the wildcard row and the row for the requested service. If both exist,
            ' which comes first is unspecified, but both pass the check below with the same
            ' function value, so the outcome doesn't change.
            QRY = QRY & "   and (SIDServizioEnterprise = '" & GUID_NULLO.ToString() & "'"
            QRY = QRY & "    or SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString() & "')"

            cmd = New SqlCommand(QRY, cn)
            Try
                cmdrd = cmd.ExecuteReader()
            Catch ex As Exception
                ErroreLetturaRecord = True
            End Try

            If Not ErroreLetturaRecord Then

                With cmdrd
                    If .HasRows Then
                        .Read()
                        i = 0
                        ' Only the first row is read; the WHERE clause makes any matching row
                        ' equivalent for the check.
                        SIDServizioEnterpriseAutorizzato = .GetGuid(i)
                        i = i + 1
                        SwAutorizzato = .GetBoolean(i)
                        ' The service test repeats the WHERE filter, so for a returned row it
                        ' always holds and SwOK follows the function value; no row at all gives
                        ' False. Example: a wildcard row exists and the function returns True, so
                        ' any requested service passes this level.
                        If ((SIDServizioEnterpriseAutorizzato = SIDServizioEnterprise) Or _
                            (SIDServizioEnterpriseAutorizzato = GUID_NULLO)) And _
                            SwAutorizzato = True Then
                            SwOK = True
                        Else
                            SwOK = False
                        End If
                    Else
                        SwOK = False
                    End If
                    .Close()
                End With

                ' A False at level 1 is final. With SIDTipoProblema2 = GUID_NULLO the method
                ' returns the level-1 True here and SIDTipoProblema3 is ignored.
                If SwOK = True Then

                    If SIDTipoProblema2 <> GUID_NULLO Then

                        ' Reset so that a failed or empty level-2 query turns the level-1 True
                        ' into False instead of passing it through.
                        SwOK = False

                        SIDServizioEnterpriseAutorizzato = GUID_NULLO

                        ' Level 2 uses its own table keyed by organization and both level IDs, and
                        ' evaluates the function with level 3 as GUID_NULLO.
                        QRY = "select SIDServizioEnterprise,"
                        QRY = QRY & "    dbo.FNTipoProblemaAutorizzazionePerServiziEnterprise('" & SIDOrganizzazione.ToString() & "',"
                        QRY = QRY & "   '" & SIDTipoProblema1.ToString() & "',"
                        QRY = QRY & "   '" & SIDTipoProblema2.ToString() & "',"
                        QRY = QRY & "   '" & GUID_NULLO.ToString() & "')"
                        QRY = QRY & " from TipiProblema2ServiziEnterpriseAutorizzati"
                        QRY = QRY & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                        QRY = QRY & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
                        QRY = QRY & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString() & "'"
                        QRY = QRY & "   and (SIDServizioEnterprise = '" & GUID_NULLO.ToString() & "'"
                        QRY = QRY & "    or SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString() & "')"

                        cmd = New SqlCommand(QRY, cn)
                        Try
                            cmdrd = cmd.ExecuteReader()
                        Catch ex As Exception
                            ErroreLetturaRecord = True
                        End Try

                        If Not ErroreLetturaRecord Then

                            With cmdrd
                                If .HasRows Then
                                    .Read()
                                    i = 0
                                    SIDServizioEnterpriseAutorizzato = .GetGuid(i)
                                    i = i + 1
                                    SwAutorizzato = .GetBoolean(i)
                                    If ((SIDServizioEnterpriseAutorizzato = SIDServizioEnterprise) Or _
                                        (SIDServizioEnterpriseAutorizzato = GUID_NULLO)) And _
                                        SwAutorizzato = True Then
                                        SwOK = True
                                    Else
                                        SwOK = False
                                    End If
                                Else
                                    SwOK = False
                                End If
                                .Close()
                            End With

                            ' Level 3 is consulted only when level 2 approved and SIDTipoProblema3
                            ' isn't GUID_NULLO; otherwise the level-2 answer stands.
                            If SwOK = True Then

                                If SIDTipoProblema3 <> GUID_NULLO Then

                                    SwOK = False

                                    SIDServizioEnterpriseAutorizzato = GUID_NULLO

                                    ' Level 3 passes all three IDs to the function and needs a row
                                    ' matching the full chain; its result is the final answer.
                                    QRY = "select SIDServizioEnterprise,"
                                    QRY = QRY & "    dbo.FNTipoProblemaAutorizzazionePerServiziEnterprise('" & SIDOrganizzazione.ToString() & "',"
                                    QRY = QRY & "   '" & SIDTipoProblema1.ToString() & "',"
                                    QRY = QRY & "   '" & SIDTipoProblema2.ToString() & "',"
                                    QRY = QRY & "   '" & SIDTipoProblema3.ToString() & "')"
                                    QRY = QRY & " from TipiProblema3ServiziEnterpriseAutorizzati"
                                    QRY = QRY & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                    QRY = QRY & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
                                    QRY = QRY & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString() & "'"
                                    QRY = QRY & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString() & "'"
                                    QRY = QRY & "   and (SIDServizioEnterprise = '" & GUID_NULLO.ToString() & "'"
                                    QRY = QRY & "    or SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString() & "')"

                                    cmd = New SqlCommand(QRY, cn)
                                    Try
                                        cmdrd = cmd.ExecuteReader()
                                    Catch ex As Exception
                                        ErroreLetturaRecord = True
                                    End Try

                                    If Not ErroreLetturaRecord Then

                                        With cmdrd
                                            If .HasRows Then
                                                .Read()
                                                i = 0
                                                SIDServizioEnterpriseAutorizzato = .GetGuid(i)
                                                i = i + 1
                                                SwAutorizzato = .GetBoolean(i)
                                                If ((SIDServizioEnterpriseAutorizzato = SIDServizioEnterprise) Or _
                                                    (SIDServizioEnterpriseAutorizzato = GUID_NULLO)) And _
                                                    SwAutorizzato = True Then
                                                    SwOK = True
                                                Else
                                                    SwOK = False
                                                End If
                                            Else
                                                SwOK = False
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

        ' Reached once the walk ends at any level or after a caught query failure, closing the
        ' context connection.
        cn.Close()

        ' Never Null: SwOK is only ever assigned the literals True or False.
        Return SwOK

    End Function

End Class

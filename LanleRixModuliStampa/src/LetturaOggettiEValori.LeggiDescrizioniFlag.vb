' Resolves GUID keys into their text descriptions by reading lookup tables in a SQL Server
' database. Each public sub stands alone. It applies its own sentinel checks on the key, opens a
' new SqlConnection for the given server and database, runs one SELECT filtered by the
' organization GUID and the key GUIDs, and writes the result into its ByRef string parameter. The
' subs share no state apart from the module-level constants GUID_SISTEMA, GUID_NULLO and
' DATA_DUMMY and the Flag_non_definito resource, so they can be called in any order. Errors from
' opening the connection or running the query are not raised; their message text is returned as
' the description instead.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Partial Module LetturaOggettiEValori
    ''' <summary>
    ''' Returns the description of a second-level solution type. TipiSoluzione2 rows are matched on
    ''' the organization and on both the level-one and level-two keys. Every normal return sets the
    ''' output: empty text for the sentinel case, the trimmed description when a row exists, the
    ''' SIDTipoSoluzione2 text when none does, or an exception message when the database cannot be
    ''' reached or queried.
    ''' </summary>
    Public Sub LeggiDescrizioneTipoSoluzione2(ByVal NomeServer As String,
                                              ByVal NomeDataBase As String,
                                              ByVal ConnectionTimeOut As Int16,
                                              ByVal SIDOrganizzazione As System.Guid,
                                              ByVal SIDTipoSoluzione1 As System.Guid,
                                              ByVal SIDTipoSoluzione2 As System.Guid,
                                              ByVal DataChiusura As Date,
                                              ByRef DescrizioneTipoSoluzione2 As String)

        Dim connessione As SqlConnection
        Dim comando As SqlCommand
        Dim dr As SqlDataReader = Nothing
        ' Despite its name, this flag records that a step failed. Once it is True, every later
        ' database step is skipped and the error text already in the output is kept.
        Dim ConnessioneChiusa As Boolean = False
        Dim SQL As String = ""

        ' Within this method, ConnectionTimeOut is used only as the constructor argument of sp,
        ' whose StringaConnessione result is used to build the connection below.
        Dim sp As New SP(ConnectionTimeOut)

        ' The guard tests the level-one key, not the level-two key. When SIDTipoSoluzione1 equals
        ' GUID_SISTEMA, or the closing date equals DATA_DUMMY, the result is empty text and the
        ' database is never contacted. VB Or evaluates both comparisons, which has no effect here
        ' because neither comparison has side effects.
        If SIDTipoSoluzione1 = GUID_SISTEMA Or DataChiusura = DATA_DUMMY Then
            DescrizioneTipoSoluzione2 = ""
            Exit Sub
        End If


        ' Constructing the SqlConnection does not contact the server, so problems with the server
        ' name, database name or login only surface at Open below.
        connessione = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))

        ' A failed Open is caught rather than propagated. The caller receives the exception
        ' message as if it were the description, and the flag stops the query from running. The
        ' connection never opened, so nothing needs closing on this path.
        Try
            connessione.Open()
        Catch eSql As Exception
            ConnessioneChiusa = True
            DescrizioneTipoSoluzione2 = eSql.Message
        End Try

        If ConnessioneChiusa = False Then
            ' The GUIDs are embedded as quoted literals in the default 36-character hyphenated
            ' form that Guid.ToString produces.
            SQL = "Select DescrizioneTipoSoluzione2"
            SQL = SQL & " from TipiSoluzione2"
            SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL = SQL & "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "'"
            SQL = SQL & "   and SIDTipoSoluzione2 = '" & SIDTipoSoluzione2.ToString & "'"

            comando = New SqlCommand(SQL, connessione)

            ' If the command fails, for example because a table or column is missing, the
            ' exception message becomes the output. No reader is created, so dr stays Nothing and
            ' the With block below must be skipped. The connection is still open in that case and
            ' is closed by the last Close in this block.
            Try
                dr = comando.ExecuteReader
            Catch eSql As Exception
                ConnessioneChiusa = True
                DescrizioneTipoSoluzione2 = eSql.Message
            End Try

            If ConnessioneChiusa = False Then
                With dr
                    Try
                    ' HasRows is checked before Read so that an empty result never reaches
                    ' GetString, which would throw with no current row. Only the first row is
                    ' read; if several rows match the same keys, the others are ignored.
                    If .HasRows Then
                        .Read()
                        ' Trim strips leading and trailing spaces, so a padded value such as
                        ' 'Standard   ' is returned as 'Standard'. GetString throws on a NULL
                        ' column value; that exception is not caught here, but the Finally still
                        ' closes the reader and the connection before it reaches the caller.
                        DescrizioneTipoSoluzione2 = Trim(.GetString(0))
                    Else
                        ' With no matching row, the key itself is returned as text, so a missing
                        ' lookup entry appears as a GUID string rather than as blank.
                        DescrizioneTipoSoluzione2 = SIDTipoSoluzione2.ToString
                    End If
                    Finally
                    ' The reader is closed before the connection it uses. This Finally runs on
                    ' both the found and the not-found branches, and also when reading throws.
                    .Close()
                    connessione.Close()
                    End Try
                End With
            End If

            ' This Close covers the path where ExecuteReader failed and the connection is still
            ' open. On the success path the connection is already closed, and a second Close on a
            ' SqlConnection has no effect.
            connessione.Close()
        End If
    End Sub
    ''' <summary>
    ''' Applies the same lookup pattern one level deeper. A TipiSoluzione3 row is identified by the
    ''' organization and all three solution-type keys, so a level-three key is found only together
    ''' with the level-one and level-two keys passed with it.
    ''' </summary>
    Public Sub LeggiDescrizioneTipoSoluzione3(ByVal NomeServer As String,
                                              ByVal NomeDataBase As String,
                                              ByVal ConnectionTimeOut As Int16,
                                              ByVal SIDOrganizzazione As System.Guid,
                                              ByVal SIDTipoSoluzione1 As System.Guid,
                                              ByVal SIDTipoSoluzione2 As System.Guid,
                                              ByVal SIDTipoSoluzione3 As System.Guid,
                                              ByVal DataChiusura As Date,
                                              ByRef DescrizioneTipoSoluzione3 As String)

        Dim connessione As SqlConnection
        Dim comando As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim ConnessioneChiusa As Boolean = False
        Dim SQL As String = ""

        Dim sp As New SP(ConnectionTimeOut)

        ' As in the level-two lookup, the sentinel test looks only at SIDTipoSoluzione1 and the
        ' closing date. A sentinel value in SIDTipoSoluzione2 or SIDTipoSoluzione3 is not checked
        ' and goes to the query like any other key.
        If SIDTipoSoluzione1 = GUID_SISTEMA Or DataChiusura = DATA_DUMMY Then
            DescrizioneTipoSoluzione3 = ""
            Exit Sub
        End If


        connessione = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))

        Try
            connessione.Open()
        Catch eSql As Exception
            ConnessioneChiusa = True
            DescrizioneTipoSoluzione3 = eSql.Message
        End Try

        If ConnessioneChiusa = False Then
            ' Four equality conditions are combined with AND, so a row must match every key passed
            ' in. A mismatch in any one of them produces the not-found result below.
            SQL = "Select DescrizioneTipoSoluzione3"
            SQL = SQL & " from TipiSoluzione3"
            SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL = SQL & "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "'"
            SQL = SQL & "   and SIDTipoSoluzione2 = '" & SIDTipoSoluzione2.ToString & "'"
            SQL = SQL & "   and SIDTipoSoluzione3 = '" & SIDTipoSoluzione3.ToString & "'"
            comando = New SqlCommand(SQL, connessione)

            Try
                dr = comando.ExecuteReader
            Catch eSql As Exception
                ConnessioneChiusa = True
                DescrizioneTipoSoluzione3 = eSql.Message
            End Try

            ' This block is reached only when ExecuteReader succeeded, so dr is not Nothing here.
            If ConnessioneChiusa = False Then
                With dr
                    Try
                    If .HasRows Then
                        .Read()
                        DescrizioneTipoSoluzione3 = Trim(.GetString(0))
                    Else
                        ' The not-found result is the level-three key text, not the level-one or
                        ' level-two key.
                        DescrizioneTipoSoluzione3 = SIDTipoSoluzione3.ToString
                    End If
                    Finally
                    .Close()
                    connessione.Close()
                    End Try
                End With
            End If

            connessione.Close()
        End If
    End Sub
    ''' <summary>
    ''' Looks up the text of the first hardware flag for an organization. Unlike the solution-type
    ''' lookups, the sentinel check is on the flag key itself and returns the Flag_non_definito
    ''' resource instead of empty text. There is no date argument and no GUID_NULLO check, so a
    ''' GUID_NULLO key is sent to the query like any other.
    ''' </summary>
    Public Sub LeggiDescrizioneFlag1Hardware(ByVal NomeServer As String,
                                             ByVal NomeDataBase As String,
                                             ByVal ConnectionTimeOut As Int16,
                                             ByVal SIDOrganizzazione As System.Guid,
                                             ByVal SIDFlag1Hardware As System.Guid,
                                             ByRef DescrizioneFlag1Hardware As String)

        Dim connessione As SqlConnection
        Dim comando As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim ConnessioneChiusa As Boolean = False
        Dim SQL As String = ""

        Dim sp As New SP(ConnectionTimeOut)

        ' GUID_SISTEMA is the only key value that bypasses the database in this sub.
        If SIDFlag1Hardware = GUID_SISTEMA Then
            DescrizioneFlag1Hardware = My.Resources.Flag_non_definito
            Exit Sub
        End If

        connessione = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))

        Try
            connessione.Open()
        Catch eSql As Exception
            ConnessioneChiusa = True
            DescrizioneFlag1Hardware = eSql.Message
        End Try

        If ConnessioneChiusa = False Then
            ' Because the filter includes SIDOrganizzazione as well as the flag key, the same flag
            ' GUID stored under another organization is not matched.
            SQL = "Select DescrizioneFlag1Hardware"
            SQL = SQL & " from TipiFlag1Hardware"
            SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL = SQL & "   and SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"
            comando = New SqlCommand(SQL, connessione)

            Try
                dr = comando.ExecuteReader
            Catch eSql As Exception
                ConnessioneChiusa = True
                DescrizioneFlag1Hardware = eSql.Message
            End Try

            If ConnessioneChiusa = False Then
                With dr
                    Try
                    If .HasRows Then
                        .Read()
                        ' For example, a stored description ' Guasto ' is returned as 'Guasto'. A
                        ' key with no row in TipiFlag1Hardware is returned as its own GUID text by
                        ' the Else branch.
                        DescrizioneFlag1Hardware = Trim(.GetString(0))
                    Else
                        DescrizioneFlag1Hardware = SIDFlag1Hardware.ToString
                    End If
                    Finally
                    .Close()
                    connessione.Close()
                    End Try
                End With
            End If

            connessione.Close()
        End If
    End Sub
    ''' <summary>
    ''' Handles the second hardware flag with the same flow as LeggiDescrizioneFlag1Hardware,
    ''' reading TipiFlag2Hardware. The sentinel, the not-found fallback and the error-as-text
    ''' behaviour are identical.
    ''' </summary>
    Public Sub LeggiDescrizioneFlag2Hardware(ByVal NomeServer As String,
                                             ByVal NomeDataBase As String,
                                             ByVal ConnectionTimeOut As Int16,
                                             ByVal SIDOrganizzazione As System.Guid,
                                             ByVal SIDFlag2Hardware As System.Guid,
                                             ByRef DescrizioneFlag2Hardware As String)

        Dim connessione As SqlConnection
        Dim comando As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim ConnessioneChiusa As Boolean = False
        Dim SQL As String = ""

        Dim sp As New SP(ConnectionTimeOut)

        ' A key equal to GUID_SISTEMA yields Flag_non_definito without creating a connection.
        If SIDFlag2Hardware = GUID_SISTEMA Then
            DescrizioneFlag2Hardware = My.Resources.Flag_non_definito
            Exit Sub
        End If

        connessione = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))

        ' Each call opens its own connection. SqlClient connection pooling, which is on unless the
        ' connection string disables it, can reuse physical connections across these calls.
        Try
            connessione.Open()
        Catch eSql As Exception
            ConnessioneChiusa = True
            DescrizioneFlag2Hardware = eSql.Message
        End Try

        If ConnessioneChiusa = False Then
            SQL = "Select DescrizioneFlag2Hardware"
            SQL = SQL & " from TipiFlag2Hardware"
            SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL = SQL & "   and SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"
            comando = New SqlCommand(SQL, connessione)

            Try
                ' If this fails, the output holds the exception message. To the caller it is an
                ' ordinary string, indistinguishable by type from a real description.
                dr = comando.ExecuteReader
            Catch eSql As Exception
                ConnessioneChiusa = True
                DescrizioneFlag2Hardware = eSql.Message
            End Try

            If ConnessioneChiusa = False Then
                With dr
                    Try
                    If .HasRows Then
                        .Read()
                        DescrizioneFlag2Hardware = Trim(.GetString(0))
                    Else
                        DescrizioneFlag2Hardware = SIDFlag2Hardware.ToString
                    End If
                    Finally
                    .Close()
                    connessione.Close()
                    End Try
                End With
            End If

            connessione.Close()
        End If
    End Sub
    ''' <summary>
    ''' Handles the third hardware flag, reading TipiFlag3Hardware with the same sentinel, fallback
    ''' and error rules as the first two.
    ''' </summary>
    Public Sub LeggiDescrizioneFlag3Hardware(ByVal NomeServer As String,
                                             ByVal NomeDataBase As String,
                                             ByVal ConnectionTimeOut As Int16,
                                             ByVal SIDOrganizzazione As System.Guid,
                                             ByVal SIDFlag3Hardware As System.Guid,
                                             ByRef DescrizioneFlag3Hardware As String)

        Dim connessione As SqlConnection
        Dim comando As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim ConnessioneChiusa As Boolean = False
        Dim SQL As String = ""

        Dim sp As New SP(ConnectionTimeOut)

        If SIDFlag3Hardware = GUID_SISTEMA Then
            DescrizioneFlag3Hardware = My.Resources.Flag_non_definito
            Exit Sub
        End If
        ' Because the guard exits before this line, a GUID_SISTEMA key never creates a connection.
        connessione = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))

        Try
            connessione.Open()
        Catch eSql As Exception
            ConnessioneChiusa = True
            DescrizioneFlag3Hardware = eSql.Message
        End Try

        If ConnessioneChiusa = False Then
            SQL = "Select DescrizioneFlag3Hardware"
            SQL = SQL & " from TipiFlag3Hardware"
            SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL = SQL & "   and SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"
            comando = New SqlCommand(SQL, connessione)

            Try
                dr = comando.ExecuteReader
            Catch eSql As Exception
                ConnessioneChiusa = True
                DescrizioneFlag3Hardware = eSql.Message
            End Try

            If ConnessioneChiusa = False Then
                With dr
                    Try
                    ' Checking HasRows first means an empty result set takes the fallback branch
                    ' without calling Read or GetString.
                    If .HasRows Then
                        .Read()
                        DescrizioneFlag3Hardware = Trim(.GetString(0))
                    Else
                        DescrizioneFlag3Hardware = SIDFlag3Hardware.ToString
                    End If
                    Finally
                    .Close()
                    connessione.Close()
                    End Try
                End With
            End If

            connessione.Close()
        End If
    End Sub
    ''' <summary>
    ''' Handles the first workstation flag. A Select Case distinguishes two sentinels: GUID_NULLO
    ''' gives empty text and GUID_SISTEMA gives Flag_non_definito. Any other value falls through the
    ''' empty Case Else to the database lookup against TipiFlag1Postazione.
    ''' </summary>
    Public Sub LeggiDescrizioneFlag1Postazione(ByVal NomeServer As String,
                                               ByVal NomeDataBase As String,
                                               ByVal ConnectionTimeOut As Int16,
                                               ByVal SIDOrganizzazione As System.Guid,
                                               ByVal SIDFlag1Postazione As System.Guid,
                                               ByRef DescrizioneFlag1Postazione As String)

        Dim connessione As SqlConnection
        Dim comando As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim ConnessioneChiusa As Boolean = False
        Dim SQL As String = ""

        Dim sp As New SP(ConnectionTimeOut)


        ' Cases are tested in order and the first equal one wins. If the two constants ever held
        ' the same GUID, the GUID_NULLO branch would be taken.
        Select Case SIDFlag1Postazione
            Case GUID_NULLO
                DescrizioneFlag1Postazione = ""
                Exit Sub
            Case GUID_SISTEMA
                DescrizioneFlag1Postazione = My.Resources.Flag_non_definito
                Exit Sub
            ' Case Else has no statements, so execution continues after End Select into the
            ' lookup.
            Case Else

        End Select

        connessione = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))

        Try
            connessione.Open()
        Catch eSql As Exception
            ConnessioneChiusa = True
            DescrizioneFlag1Postazione = eSql.Message
        End Try

        If ConnessioneChiusa = False Then
            SQL = "Select DescrizioneFlag1Postazione"
            SQL = SQL & " from TipiFlag1Postazione"
            SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL = SQL & "   and SIDFlag1Postazione = '" & SIDFlag1Postazione.ToString & "'"
            comando = New SqlCommand(SQL, connessione)

            Try
                dr = comando.ExecuteReader
            Catch eSql As Exception
                ConnessioneChiusa = True
                DescrizioneFlag1Postazione = eSql.Message
            End Try

            If ConnessioneChiusa = False Then
                With dr
                    Try
                    If .HasRows Then
                        .Read()
                        DescrizioneFlag1Postazione = Trim(.GetString(0))
                    Else
                        ' The text returned for a missing row is SIDFlag1Postazione.ToString, the
                        ' same form used in the WHERE clause above.
                        DescrizioneFlag1Postazione = SIDFlag1Postazione.ToString
                    End If
                    Finally
                    ' Both closes sit in the Finally, so an exception from GetString, such as one
                    ' caused by a NULL description, still releases the reader and the connection.
                    .Close()
                    connessione.Close()
                    End Try
                End With
            End If

            connessione.Close()
        End If
    End Sub
    ''' <summary>
    ''' Handles the second workstation flag with the same two-sentinel switch as the first, against
    ''' TipiFlag2Postazione.
    ''' </summary>
    Public Sub LeggiDescrizioneFlag2Postazione(ByVal NomeServer As String,
                                               ByVal NomeDataBase As String,
                                               ByVal ConnectionTimeOut As Int16,
                                               ByVal SIDOrganizzazione As System.Guid,
                                               ByVal SIDFlag2Postazione As System.Guid,
                                               ByRef DescrizioneFlag2Postazione As String)

        Dim connessione As SqlConnection
        Dim comando As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim ConnessioneChiusa As Boolean = False
        Dim SQL As String = ""

        Dim sp As New SP(ConnectionTimeOut)


        ' GUID_NULLO and GUID_SISTEMA return different texts, blank for the first and the
        ' Flag_non_definito resource for the second, and neither touches the database.
        Select Case SIDFlag2Postazione
            Case GUID_NULLO
                DescrizioneFlag2Postazione = ""
                Exit Sub
            Case GUID_SISTEMA
                DescrizioneFlag2Postazione = My.Resources.Flag_non_definito
                Exit Sub
            Case Else

        End Select
        connessione = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))

        Try
            connessione.Open()
        Catch eSql As Exception
            ConnessioneChiusa = True
            DescrizioneFlag2Postazione = eSql.Message
        End Try

        If ConnessioneChiusa = False Then
            SQL = "Select DescrizioneFlag2Postazione"
            SQL = SQL & " from TipiFlag2Postazione"
            SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL = SQL & "   and SIDFlag2Postazione = '" & SIDFlag2Postazione.ToString & "'"
            comando = New SqlCommand(SQL, connessione)

            Try
                dr = comando.ExecuteReader
            Catch eSql As Exception
                ConnessioneChiusa = True
                DescrizioneFlag2Postazione = eSql.Message
            End Try

            If ConnessioneChiusa = False Then
                With dr
                    Try
                    If .HasRows Then
                        .Read()
                        DescrizioneFlag2Postazione = Trim(.GetString(0))
                    Else
                        DescrizioneFlag2Postazione = SIDFlag2Postazione.ToString
                    End If
                    Finally
                    .Close()
                    connessione.Close()
                    End Try
                End With
            End If

            ' This line runs after both outcomes of ExecuteReader, and it is what closes the
            ' connection when the command failed.
            connessione.Close()
        End If

    End Sub
    ''' <summary>
    ''' Handles the third workstation flag against TipiFlag3Postazione, with the same sentinel
    ''' switch and fallbacks as the other two.
    ''' </summary>
    Public Sub LeggiDescrizioneFlag3Postazione(ByVal NomeServer As String,
                                               ByVal NomeDataBase As String,
                                               ByVal ConnectionTimeOut As Int16,
                                               ByVal SIDOrganizzazione As System.Guid,
                                               ByVal SIDFlag3Postazione As System.Guid,
                                               ByRef DescrizioneFlag3Postazione As String)

        Dim connessione As SqlConnection
        Dim comando As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim ConnessioneChiusa As Boolean = False
        Dim SQL As String = ""

        Dim sp As New SP(ConnectionTimeOut)


        Select Case SIDFlag3Postazione
            Case GUID_NULLO
                DescrizioneFlag3Postazione = ""
                Exit Sub
            Case GUID_SISTEMA
                DescrizioneFlag3Postazione = My.Resources.Flag_non_definito
                Exit Sub
            Case Else

        End Select

        ' At this point the key is neither GUID_NULLO nor GUID_SISTEMA.
        connessione = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))

        Try
            connessione.Open()
        Catch eSql As Exception
            ConnessioneChiusa = True
            DescrizioneFlag3Postazione = eSql.Message
        End Try

        If ConnessioneChiusa = False Then
            SQL = "Select DescrizioneFlag3Postazione"
            SQL = SQL & " from TipiFlag3Postazione"
            SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL = SQL & "   and SIDFlag3Postazione = '" & SIDFlag3Postazione.ToString & "'"
            comando = New SqlCommand(SQL, connessione)

            Try
                dr = comando.ExecuteReader
            Catch eSql As Exception
                ConnessioneChiusa = True
                DescrizioneFlag3Postazione = eSql.Message
            End Try

            If ConnessioneChiusa = False Then
                With dr
                    Try
                    If .HasRows Then
                        .Read()
                        ' As in the other lookups, only the first matching row is used and its
                        ' surrounding spaces are removed.
                        DescrizioneFlag3Postazione = Trim(.GetString(0))
                    Else
                        DescrizioneFlag3Postazione = SIDFlag3Postazione.ToString
                    End If
                    Finally
                    .Close()
                    connessione.Close()
                    End Try
                End With
            End If

            connessione.Close()
        End If
    End Sub
    ''' <summary>
    ''' Handles the first enterprise-service flag. It follows the hardware-flag rules: only
    ''' GUID_SISTEMA is intercepted, mapping to Flag_non_definito. Unlike the workstation lookups,
    ''' GUID_NULLO is not special here.
    ''' </summary>
    Public Sub LeggiDescrizioneFlag1ServizioEnterprise(ByVal NomeServer As String,
                                                         ByVal NomeDataBase As String,
                                                         ByVal ConnectionTimeOut As Int16,
                                                         ByVal SIDOrganizzazione As System.Guid,
                                                         ByVal SIDFlag1ServizioEnterprise As System.Guid,
                                                         ByRef DescrizioneFlag1ServizioEnterprise As String)

        Dim connessione As SqlConnection
        Dim comando As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim ConnessioneChiusa As Boolean = False
        Dim SQL As String = ""

        Dim sp As New SP(ConnectionTimeOut)

        If SIDFlag1ServizioEnterprise = GUID_SISTEMA Then
            DescrizioneFlag1ServizioEnterprise = My.Resources.Flag_non_definito
            Exit Sub
        End If

        connessione = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))

        Try
            connessione.Open()
        Catch eSql As Exception
            ConnessioneChiusa = True
            DescrizioneFlag1ServizioEnterprise = eSql.Message
        End Try

        If ConnessioneChiusa = False Then
            SQL = "Select DescrizioneFlag1ServizioEnterprise"
            SQL = SQL & " from TipiFlag1ServizioEnterprise"
            SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' The select column, table name and key column all carry the same flag-specific
            ' suffix. A new flag lookup built on this pattern has to change all three together.
            SQL = SQL & "   and SIDFlag1ServizioEnterprise = '" & SIDFlag1ServizioEnterprise.ToString & "'"
            comando = New SqlCommand(SQL, connessione)

            Try
                dr = comando.ExecuteReader
            Catch eSql As Exception
                ConnessioneChiusa = True
                DescrizioneFlag1ServizioEnterprise = eSql.Message
            End Try

            If ConnessioneChiusa = False Then
                With dr
                    Try
                    If .HasRows Then
                        .Read()
                        DescrizioneFlag1ServizioEnterprise = Trim(.GetString(0))
                    Else
                        DescrizioneFlag1ServizioEnterprise = SIDFlag1ServizioEnterprise.ToString
                    End If
                    Finally
                    .Close()
                    connessione.Close()
                    End Try
                End With
            End If

            connessione.Close()
        End If
    End Sub
    ''' <summary>
    ''' Handles the second enterprise-service flag with the same flow, against
    ''' TipiFlag2ServizioEnterprise.
    ''' </summary>
    Public Sub LeggiDescrizioneFlag2ServizioEnterprise(ByVal NomeServer As String,
                                                       ByVal NomeDataBase As String,
                                                       ByVal ConnectionTimeOut As Int16,
                                                       ByVal SIDOrganizzazione As System.Guid,
                                                       ByVal SIDFlag2ServizioEnterprise As System.Guid,
                                                       ByRef DescrizioneFlag2ServizioEnterprise As String)

        Dim connessione As SqlConnection
        Dim comando As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim ConnessioneChiusa As Boolean = False
        Dim SQL As String = ""

        Dim sp As New SP(ConnectionTimeOut)

        If SIDFlag2ServizioEnterprise = GUID_SISTEMA Then
            DescrizioneFlag2ServizioEnterprise = My.Resources.Flag_non_definito
            Exit Sub
        End If
        ' Only keys other than GUID_SISTEMA reach this connection.
        connessione = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))

        Try
            connessione.Open()
        Catch eSql As Exception
            ConnessioneChiusa = True
            DescrizioneFlag2ServizioEnterprise = eSql.Message
        End Try

        If ConnessioneChiusa = False Then
            SQL = "Select DescrizioneFlag2ServizioEnterprise"
            SQL = SQL & " from TipiFlag2ServizioEnterprise"
            SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL = SQL & "   and SIDFlag2ServizioEnterprise = '" & SIDFlag2ServizioEnterprise.ToString & "'"
            comando = New SqlCommand(SQL, connessione)

            Try
                dr = comando.ExecuteReader
            Catch eSql As Exception
                ConnessioneChiusa = True
                DescrizioneFlag2ServizioEnterprise = eSql.Message
            End Try

            If ConnessioneChiusa = False Then
                With dr
                    Try
                    If .HasRows Then
                        .Read()
                        DescrizioneFlag2ServizioEnterprise = Trim(.GetString(0))
                    Else
                        ' A key with no row for this organization comes back as its own GUID
                        ' string.
                        DescrizioneFlag2ServizioEnterprise = SIDFlag2ServizioEnterprise.ToString
                    End If
                    Finally
                    .Close()
                    connessione.Close()
                    End Try
                End With
            End If

            connessione.Close()
        End If
    End Sub
    ''' <summary>
    ''' Handles the third enterprise-service flag with the same flow, against
    ''' TipiFlag3ServizioEnterprise.
    ''' </summary>
    Public Sub LeggiDescrizioneFlag3ServizioEnterprise(ByVal NomeServer As String,
                                                       ByVal NomeDataBase As String,
                                                       ByVal ConnectionTimeOut As Int16,
                                                       ByVal SIDOrganizzazione As System.Guid,
                                                       ByVal SIDFlag3ServizioEnterprise As System.Guid,
                                                       ByRef DescrizioneFlag3ServizioEnterprise As String)

        Dim connessione As SqlConnection
        Dim comando As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim ConnessioneChiusa As Boolean = False
        Dim SQL As String = ""

        Dim sp As New SP(ConnectionTimeOut)

        If SIDFlag3ServizioEnterprise = GUID_SISTEMA Then
            DescrizioneFlag3ServizioEnterprise = My.Resources.Flag_non_definito
            Exit Sub
        End If

        connessione = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))

        Try
            connessione.Open()
        Catch eSql As Exception
            ConnessioneChiusa = True
            DescrizioneFlag3ServizioEnterprise = eSql.Message
        End Try

        If ConnessioneChiusa = False Then
            SQL = "Select DescrizioneFlag3ServizioEnterprise"
            SQL = SQL & " from TipiFlag3ServizioEnterprise"
            SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL = SQL & "   and SIDFlag3ServizioEnterprise = '" & SIDFlag3ServizioEnterprise.ToString & "'"
            comando = New SqlCommand(SQL, connessione)

            Try
                dr = comando.ExecuteReader
            Catch eSql As Exception
                ConnessioneChiusa = True
                ' The error text replaces any value the caller passed in through the ByRef
                ' parameter.
                DescrizioneFlag3ServizioEnterprise = eSql.Message
            End Try

            If ConnessioneChiusa = False Then
                With dr
                    Try
                    If .HasRows Then
                        .Read()
                        DescrizioneFlag3ServizioEnterprise = Trim(.GetString(0))
                    Else
                        DescrizioneFlag3ServizioEnterprise = SIDFlag3ServizioEnterprise.ToString
                    End If
                    Finally
                    .Close()
                    connessione.Close()
                    End Try
                End With
            End If

            connessione.Close()
        End If
    End Sub
    ''' <summary>
    ''' Looks up the description of a first-level support-group type. This sub has no sentinel check
    ''' at all: every key, including GUID_SISTEMA and GUID_NULLO, is sent to TipiGruppoSupporto1.
    ''' </summary>
    Public Sub LeggiDescrizioneTipoGruppoSupporto1(ByVal NomeServer As String,
                                                   ByVal NomeDataBase As String,
                                                   ByVal ConnectionTimeOut As Int16,
                                                   ByVal SIDOrganizzazione As System.Guid,
                                                   ByVal SIDTipoGruppoSupporto1 As System.Guid,
                                                   ByRef DescrizioneTipoGruppoSupporto1 As String)

        Dim connessione As SqlConnection
        Dim comando As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim ConnessioneChiusa As Boolean = False
        Dim SQL As String = ""

        Dim sp As New SP(ConnectionTimeOut)

        ' With no guard, a connection is opened on every call, and the output is set only by the
        ' steps below.
        connessione = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))

        Try
            connessione.Open()
        Catch eSql As Exception
            ConnessioneChiusa = True
            DescrizioneTipoGruppoSupporto1 = eSql.Message
        End Try

        If ConnessioneChiusa = False Then
            SQL = "Select DescrizioneTipoGruppoSupporto1"
            SQL = SQL & " from TipiGruppoSupporto1"
            SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQL = SQL & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
            comando = New SqlCommand(SQL, connessione)

            Try
                dr = comando.ExecuteReader
            Catch eSql As Exception
                ConnessioneChiusa = True
                DescrizioneTipoGruppoSupporto1 = eSql.Message
            End Try

            If ConnessioneChiusa = False Then
                With dr
                    Try
                    If .HasRows Then
                        .Read()
                        DescrizioneTipoGruppoSupporto1 = Trim(.GetString(0))
                    Else
                        ' For example, a key with no TipiGruppoSupporto1 row for this organization
                        ' produces that key's GUID string as the output.
                        DescrizioneTipoGruppoSupporto1 = SIDTipoGruppoSupporto1.ToString
                    End If
                    Finally
                    .Close()
                    connessione.Close()
                    End Try
                End With
            End If

            ' This line closes the connection left open when ExecuteReader failed; on the success
            ' path it repeats a Close that has no further effect.
            connessione.Close()
        End If
    End Sub
End Module

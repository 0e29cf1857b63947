' Looks up display text for second-level support group types, support groups, service groups,
' three levels of cost centre, suppliers and assistance contracts. Each lookup opens its own SQL
' Server connection, runs one parameterised SELECT filtered by organisation and key SIDs, and
' writes the result into ByRef outputs. Three dispatcher methods compare the caller's database
' Version against fixed thresholds and forward to the variant named for that range. Every leaf
' lookup shown follows one convention: an open or query failure puts the exception message into
' the description output, a missing row puts the key's GUID text there, and a found row gives the
' trimmed first column. No state is kept between calls, so they can be made in any order.
Imports Microsoft.Win32
Imports LanleRix.StoredProcedures
Imports System.Data
Imports System.Data.SqlClient
Imports QRCoder
Imports System.Math
Imports LanleRix.Registry
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports System.Text

Partial Friend Module LetturaOggettiEValori

#Region "Tipi Gruppi Supporto 2"

    ''' <summary>
    ''' Fills DescrizioneTipoGruppoSupporto2 for one second-level support group type, matched by
    ''' organisation, first-level type and its own SID. No sentinel GUID is handled specially here,
    ''' so every call reaches the database.
    ''' </summary>
    Sub LeggiDescrizioneTipoGruppoSupporto2(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal ConnectionTimeOut As Short,
        ByVal SIDOrganizzazione As Guid,
        ByVal SIDTipoGruppoSupporto1 As Guid,
        ByVal SIDTipoGruppoSupporto2 As Guid,
        ByRef DescrizioneTipoGruppoSupporto2 As String
                                         )

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Tabella As SqlDataReader = Nothing
        Dim ErroreDB As Boolean = False
        Dim CommandString As String = ""

        ' The connection string comes from StringaConnessione on an SP built with the caller's
        ' timeout. Nothing is cached, so each lookup opens and closes a fresh connection.
        Dim StrConn As New SP(ConnectionTimeOut)

        Connessione = New SqlConnection(StrConn.StringaConnessione(NomeServer, NomeDataBase))

        ' A failed Open leaves the exception text in the output and ends the call before any
        ' command is built. Callers therefore receive an error message in the place where they
        ' expect a description.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreDB = True
            DescrizioneTipoGruppoSupporto2 = ex.Message
        End Try

        If ErroreDB Then Exit Sub

        CommandString = "Select DescrizioneTipoGruppoSupporto2"

        CommandString = CommandString & " from TipiGruppoSupporto2"

        CommandString = CommandString &
                     " where SIDOrganizzazione = @SIDOrganizzazione"
        CommandString = CommandString &
                    "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
        CommandString = CommandString &
                    "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"

        Comando = New SqlCommand(CommandString, Connessione)
        ' GUIDs are bound through ToString as their hyphenated 36-character text rather than as
        ' Guid values, so AddWithValue sends string parameters.
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
        Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1.ToString)
        Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2.ToString)

        Try
            ' A failure while executing the query is reported the same way as an open failure,
            ' through the description output. The connection is then closed only by the final
            ' Close after the If block.
            Tabella = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreDB = True
            DescrizioneTipoGruppoSupporto2 = ex.Message

        End Try

        ' The reader is touched only when ExecuteReader succeeded; otherwise Tabella is still
        ' Nothing.
        If Not ErroreDB Then
            With Tabella
                Try
                ' Only the first row is read. With no ORDER BY, the query does not fix which row
                ' is used if the keys match more than one. GetString throws on a NULL column, and
                ' in that case the Finally still runs before the exception leaves the method.
                If .HasRows Then
                    .Read()
                    DescrizioneTipoGruppoSupporto2 = Trim(.GetString(0))
                Else
                    ' With no matching row, the description becomes the type's GUID text, so an
                    ' unknown type shows as its identifier rather than as an empty string.
                    DescrizioneTipoGruppoSupporto2 = SIDTipoGruppoSupporto2.ToString
                End If

                Finally
                ' Closing in Finally releases the reader and the connection even when reading the
                ' column throws.
                .Close()
                Connessione.Close()
                End Try
            End With
        End If

        ' This line is the only close on the path where ExecuteReader failed. On the success path
        ' the Finally has already closed the connection.
        Connessione.Close()

    End Sub

#End Region

#Region "Gruppi Supporto"

    ''' <summary>
    ''' Chooses the query by schema version. Below 3.5.0, groups are keyed only by organisation and
    ''' group SID, and both type SIDs are ignored. From 3.5.0 on, both support group type SIDs take
    ''' part in the match too.
    ''' </summary>
    Sub LeggiDescrizioneGruppoSupporto(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal ConnectionTimeOut As Short,
        ByVal VersioneDatabase As Version,
        ByVal SIDOrganizzazione As Guid,
        ByVal SIDTipoGruppoSupporto1 As Guid,
        ByVal SIDTipoGruppoSupporto2 As Guid,
        ByVal SIDGruppoSupporto As Guid,
        ByRef DescrizioneGruppoSupporto As String
                                      )

        Dim VersioneDB350 As New Version(3, 5, 0)

        If VersioneDatabase < VersioneDB350 Then

            LeggiDescrizioneGruppoSupporto250(
                        NomeServer,
                        NomeDataBase,
                        ConnectionTimeOut,
                        SIDOrganizzazione,
                        SIDGruppoSupporto,
                        DescrizioneGruppoSupporto
                        )
        Else

            LeggiDescrizioneGruppoSupporto350(
                        NomeServer,
                        NomeDataBase,
                        ConnectionTimeOut,
                        SIDOrganizzazione,
                        SIDTipoGruppoSupporto1,
                        SIDTipoGruppoSupporto2,
                        SIDGruppoSupporto,
                        DescrizioneGruppoSupporto
                        )

        End If

    End Sub

    ''' <summary>
    ''' Older-schema support group lookup keyed by organisation and group SID. It maps the system
    ''' GUID to a localised "not defined" text before any connection is made.
    ''' </summary>
    Sub LeggiDescrizioneGruppoSupporto250(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal ConnectionTimeOut As Short,
        ByVal SIDOrganizzazione As Guid,
        ByVal SIDGruppoSupporto As Guid,
        ByRef DescrizioneGruppoSupporto As String
                                         )

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Tabella As SqlDataReader = Nothing
        Dim ErroreDB As Boolean = False
        Dim CommandString As String = ""

        Dim StrConn As New SP(ConnectionTimeOut)

        ' Checked before the connection is created, so the sentinel costs no round trip and never
        ' reaches the GUID-text fallback used for missing rows.
        If SIDGruppoSupporto = GUID_SISTEMA Then
            DescrizioneGruppoSupporto = My.Resources.Gruppo_di_supporto_non_definito
            Exit Sub
        End If

        Connessione = New SqlConnection(StrConn.StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreDB = True
            DescrizioneGruppoSupporto = ex.Message
        End Try

        ' Exiting here skips building the command, because the connection never opened.
        If ErroreDB Then Exit Sub

        CommandString = "Select DescrizioneGruppoSupporto"

        CommandString = CommandString & " from GruppiSupporto"

        CommandString = CommandString &
                     " where SIDOrganizzazione = @SIDOrganizzazione"
        CommandString = CommandString &
                    "   and SIDGruppoSupporto = @SIDGruppoSupporto"

        Comando = New SqlCommand(CommandString, Connessione)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
        Comando.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto.ToString)

        Try
            Tabella = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreDB = True
            DescrizioneGruppoSupporto = ex.Message
        End Try

        ' Tabella is read only if ExecuteReader returned without throwing.
        If Not ErroreDB Then
            With Tabella
                Try
                If .HasRows Then
                    .Read()
                    ' The trimmed first column becomes the description; any further matching rows
                    ' are not read.
                    DescrizioneGruppoSupporto = Trim(.GetString(0))
                Else
                    ' An unknown group yields its own GUID text as the description.
                    DescrizioneGruppoSupporto = SIDGruppoSupporto.ToString
                End If

                Finally
                .Close()
                Connessione.Close()
                End Try
            End With
        End If

        ' Closes the connection when the query failed; after a successful read the Finally has
        ' already done so.
        Connessione.Close()

    End Sub

    ''' <summary>
    ''' Lookup for the 3.5.0+ schema, keyed by organisation, both support group type SIDs and the
    ''' group SID. Unlike the 250 variant it has no system-GUID shortcut, so that GUID is queried
    ''' like any other and returns its GUID text if no row exists.
    ''' </summary>
    Sub LeggiDescrizioneGruppoSupporto350(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal ConnectionTimeOut As Short,
        ByVal SIDOrganizzazione As Guid,
        ByVal SIDTipoGruppoSupporto1 As Guid,
        ByVal SIDTipoGruppoSupporto2 As Guid,
        ByVal SIDGruppoSupporto As Guid,
        ByRef DescrizioneGruppoSupporto As String
                                         )

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Tabella As SqlDataReader = Nothing
        Dim ErroreDB As Boolean = False
        Dim CommandString As String = ""

        Dim StrConn As New SP(ConnectionTimeOut)

        Connessione = New SqlConnection(StrConn.StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreDB = True
            DescrizioneGruppoSupporto = ex.Message
        End Try

        If ErroreDB Then Exit Sub

        CommandString = "Select DescrizioneGruppoSupporto"

        CommandString = CommandString & " from GruppiSupporto"

        CommandString = CommandString &
                     " where SIDOrganizzazione = @SIDOrganizzazione"
        ' The two type SIDs narrow the match. A group SID paired with types it does not belong to
        ' finds no row and returns the group GUID text instead of a description.
        CommandString = CommandString &
                    "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
        CommandString = CommandString &
                    "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
        CommandString = CommandString &
                    "   and SIDGruppoSupporto = @SIDGruppoSupporto"

        Comando = New SqlCommand(CommandString, Connessione)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
        Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1.ToString)
        Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2.ToString)
        ' Four string parameters, one for each placeholder in the WHERE clause; a name that does
        ' not match its placeholder makes ExecuteReader fail, and that error message becomes the
        ' description.
        Comando.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto.ToString)

        Try
            Tabella = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreDB = True
            DescrizioneGruppoSupporto = ex.Message
        End Try

        If Not ErroreDB Then
            With Tabella
                Try
                If .HasRows Then
                    .Read()
                    DescrizioneGruppoSupporto = Trim(.GetString(0))
                Else
                    ' No row for this exact key combination gives the group GUID text.
                    DescrizioneGruppoSupporto = SIDGruppoSupporto.ToString
                End If

                Finally
                .Close()
                Connessione.Close()
                End Try
            End With
        End If

        ' Final close, which also covers the path where the query threw.
        Connessione.Close()

    End Sub


#End Region

#Region "Gruppi - Servizi"

    ''' <summary>
    ''' Reads a service group description from SEGruppiDiServizi, with the same error, missing-row
    ''' and first-row rules as the support group lookups. No sentinel GUID is special-cased.
    ''' </summary>
    Sub LeggiDescrizioneGruppoDiServizi(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal ConnectionTimeOut As Short,
        ByVal SIDOrganizzazione As Guid,
        ByVal SIDGruppoDiServizi As Guid,
        ByRef DescrizioneGruppoDiServizi As String
                                      )
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Tabella As SqlDataReader = Nothing
        Dim ErroreDB As Boolean = False
        Dim CommandString As String = ""

        Dim StrConn As New SP(ConnectionTimeOut)

        Connessione = New SqlConnection(StrConn.StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreDB = True
            DescrizioneGruppoDiServizi = ex.Message
        End Try

        ' An open failure ends the call with the exception message already in
        ' DescrizioneGruppoDiServizi.
        If ErroreDB Then Exit Sub

        CommandString = "Select DescrizioneGruppoDiServizi"

        CommandString = CommandString & " from SEGruppiDiServizi"

        CommandString = CommandString &
                     " where SIDOrganizzazione = @SIDOrganizzazione"
        CommandString = CommandString &
                    "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"

        Comando = New SqlCommand(CommandString, Connessione)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
        Comando.Parameters.AddWithValue("@SIDGruppoDiServizi", SIDGruppoDiServizi.ToString)

        Try
            Tabella = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreDB = True
            DescrizioneGruppoDiServizi = ex.Message
        End Try

        If Not ErroreDB Then
            With Tabella
                Try
                If .HasRows Then
                    .Read()
                    ' Trim removes leading and trailing spaces, for example from a value stored in
                    ' a fixed-width column.
                    DescrizioneGruppoDiServizi = Trim(.GetString(0))
                Else
                    ' A missing service group falls back to its GUID text.
                    DescrizioneGruppoDiServizi = SIDGruppoDiServizi.ToString
                End If

                Finally
                .Close()
                Connessione.Close()
                End Try
            End With
        End If

        ' Also reached when ExecuteReader threw, and in that case it is the only close.
        Connessione.Close()


    End Sub

#End Region

#Region "Centri di Costo"

    ''' <summary>
    ''' First level of the three-level cost centre lookups. The null GUID yields an empty string and
    ''' the system GUID a localised "first level not defined" text, both without touching the
    ''' database.
    ''' </summary>
    Sub LeggiDescrizioneCentroCosto(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal ConnectionTimeOut As Short,
        ByVal SIDOrganizzazione As Guid,
        ByVal SIDCentroCosto As Guid,
        ByRef DescrizioneCentroCosto As String
                                      )
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Tabella As SqlDataReader = Nothing
        Dim ErroreDB As Boolean = False
        Dim CommandString As String = ""

        Dim StrConn As New SP(ConnectionTimeOut)

        ' Case = uses Guid equality, so only exact matches with GUID_NULLO or GUID_SISTEMA skip
        ' the query. Any other key, including an unknown one, opens a connection.
        Select Case SIDCentroCosto
            Case = GUID_NULLO
                DescrizioneCentroCosto = ""
                Exit Sub
            Case = GUID_SISTEMA
                DescrizioneCentroCosto = My.Resources.Centro_di_costo_primo_livello_non_definito
                Exit Sub
        End Select

        Connessione = New SqlConnection(StrConn.StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreDB = True
            DescrizioneCentroCosto = ex.Message
        End Try

        ' The connection is not opened, so no command is built and the exception text stands as
        ' the result.
        If ErroreDB Then Exit Sub

        CommandString = "Select DescrizioneCentroCosto"

        CommandString = CommandString & " from CentriCosto"

        CommandString = CommandString &
                     " where SIDOrganizzazione = @SIDOrganizzazione"
        CommandString = CommandString &
                    "   and SIDCentroCosto = @SIDCentroCosto"

        Comando = New SqlCommand(CommandString, Connessione)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
        Comando.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCosto.ToString)

        Try
            Tabella = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreDB = True
            DescrizioneCentroCosto = ex.Message
        End Try

        If Not ErroreDB Then
            With Tabella
                Try
                ' A found row gives the trimmed description; only the first row is used.
                If .HasRows Then
                    .Read()
                    DescrizioneCentroCosto = Trim(.GetString(0))
                Else
                    ' An existing but unknown centre shows as its GUID text, unlike the null GUID,
                    ' which shows as an empty string.
                    DescrizioneCentroCosto = SIDCentroCosto.ToString
                End If

                Finally
                .Close()
                Connessione.Close()
                End Try
            End With
        End If

        Connessione.Close()
    End Sub

    ''' <summary>
    ''' Second level of the cost centre lookups. Rows are keyed by organisation, parent centre and
    ''' sub-centre, so the parent SID must be the one the sub-centre belongs to, or the GUID text
    ''' comes back.
    ''' </summary>
    Sub LeggiDescrizioneCentroSubCosto(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal ConnectionTimeOut As Short,
        ByVal SIDOrganizzazione As Guid,
        ByVal SIDCentroCosto As Guid,
        ByVal SIDCentroSubCosto As Guid,
        ByRef DescrizioneCentroSubCosto As String
                                      )
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Tabella As SqlDataReader = Nothing
        Dim ErroreDB As Boolean = False
        Dim CommandString As String = ""

        Dim StrConn As New SP(ConnectionTimeOut)

        ' Only the sub-centre SID is tested against the sentinels. A null or system parent with a
        ' real sub-centre still runs the query.
        Select Case SIDCentroSubCosto
            Case = GUID_NULLO
                DescrizioneCentroSubCosto = ""
                Exit Sub
            Case = GUID_SISTEMA
                DescrizioneCentroSubCosto = My.Resources.Centro_di_costo_secondo_livello_non_definito
                Exit Sub
        End Select

        Connessione = New SqlConnection(StrConn.StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreDB = True
            DescrizioneCentroSubCosto = ex.Message
        End Try

        If ErroreDB Then Exit Sub

        CommandString = "Select DescrizioneCentroSubCosto"

        CommandString = CommandString & " from CentriSubCosto"

        CommandString = CommandString &
                     " where SIDOrganizzazione = @SIDOrganizzazione"
        CommandString = CommandString &
                    "   and SIDCentroCosto = @SIDCentroCosto"
        ' Matching on both parent and child SIDs keeps a sub-centre from being resolved under the
        ' wrong first-level centre.
        CommandString = CommandString &
                    "   and SIDCentroSubCosto = @SIDCentroSubCosto"

        Comando = New SqlCommand(CommandString, Connessione)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
        Comando.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCosto.ToString)
        Comando.Parameters.AddWithValue("@SIDCentroSubCosto", SIDCentroSubCosto.ToString)

        Try
            Tabella = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreDB = True
            DescrizioneCentroSubCosto = ex.Message
        End Try

        If Not ErroreDB Then
            With Tabella
                Try
                If .HasRows Then
                    .Read()
                    DescrizioneCentroSubCosto = Trim(.GetString(0))
                Else
                    ' No row for this parent and child pair gives the sub-centre GUID text.
                    DescrizioneCentroSubCosto = SIDCentroSubCosto.ToString
                End If

                Finally
                .Close()
                Connessione.Close()
                End Try
            End With
        End If

        Connessione.Close()


    End Sub

    ''' <summary>
    ''' Third level of the cost centre lookups. The row must match the organisation and all three
    ''' level SIDs, so the whole chain from first to third level has to be consistent.
    ''' </summary>
    Sub LeggiDescrizioneCentroSubSubCosto(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal ConnectionTimeOut As Short,
        ByVal SIDOrganizzazione As Guid,
        ByVal SIDCentroCosto As Guid,
        ByVal SIDCentroSubCosto As Guid,
        ByVal SIDCentroSubSubCosto As Guid,
        ByRef DescrizioneCentroSubSubCosto As String
                                      )
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Tabella As SqlDataReader = Nothing
        Dim ErroreDB As Boolean = False
        Dim CommandString As String = ""

        Dim StrConn As New SP(ConnectionTimeOut)

        ' The sentinels are tested on the third-level SID alone. The null GUID gives an empty
        ' string and the system GUID the localised "third level not defined" text.
        Select Case SIDCentroSubSubCosto
            Case = GUID_NULLO
                DescrizioneCentroSubSubCosto = ""
                Exit Sub
            Case = GUID_SISTEMA
                DescrizioneCentroSubSubCosto = My.Resources.Centro_di_costo_terzo_livello_non_definito
                Exit Sub
        End Select

        Connessione = New SqlConnection(StrConn.StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreDB = True
            DescrizioneCentroSubSubCosto = ex.Message
        End Try

        If ErroreDB Then Exit Sub

        CommandString = "Select DescrizioneCentroSubSubCosto"

        CommandString = CommandString & " from CentriSubSubCosto"

        CommandString = CommandString &
                     " where SIDOrganizzazione = @SIDOrganizzazione"
        CommandString = CommandString &
                    "   and SIDCentroCosto = @SIDCentroCosto"
        CommandString = CommandString &
                    "   and SIDCentroSubCosto = @SIDCentroSubCosto"
        ' The fourth condition ties the row to its exact position under both ancestor levels.
        CommandString = CommandString &
                    "   and SIDCentroSubSubCosto = @SIDCentroSubSubCosto"

        Comando = New SqlCommand(CommandString, Connessione)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
        Comando.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCosto.ToString)
        Comando.Parameters.AddWithValue("@SIDCentroSubCosto", SIDCentroSubCosto.ToString)
        Comando.Parameters.AddWithValue("@SIDCentroSubSubCosto", SIDCentroSubSubCosto.ToString)

        Try
            Tabella = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreDB = True
            DescrizioneCentroSubSubCosto = ex.Message
        End Try

        If Not ErroreDB Then
            With Tabella
                Try
                If .HasRows Then
                    .Read()
                    DescrizioneCentroSubSubCosto = Trim(.GetString(0))
                Else
                    ' A missing third-level row falls back to the third-level GUID text, not to
                    ' any ancestor's.
                    DescrizioneCentroSubSubCosto = SIDCentroSubSubCosto.ToString
                End If

                Finally
                .Close()
                Connessione.Close()
                End Try
            End With
        End If

        ' Closes the connection that the Finally left open when the query itself threw.
        Connessione.Close()

    End Sub

#End Region

#Region "Fornitori"

    ''' <summary>
    ''' Supplier dispatcher. Below 3.5.0 only DescrizioneFornitore is filled, and Indirizzo,
    ''' Telefono, eMail, SitoWeb and NoteFornitore keep whatever the caller passed in. From 3.5.0
    ''' on, all six outputs can be set.
    ''' </summary>
    Sub LeggiDescrizioneFornitore(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal ConnectionTimeOut As Short,
        ByVal VersioneDatabase As Version,
        ByVal SIDOrganizzazione As Guid,
        ByVal SIDFornitore As Guid,
        ByRef DescrizioneFornitore As String,
        ByRef Indirizzo As String,
        ByRef Telefono As String,
        ByRef eMail As String,
        ByRef SitoWeb As String,
        ByRef NoteFornitore As String
                                  )

        Dim VersioneDB350 As New Version(3, 5, 0)

        ' Same threshold as the support groups: 3.4.9 or a two-part 3.5 goes to the 250 lookup,
        ' and 3.5.0 or later goes to the 350 lookup.
        If VersioneDatabase < VersioneDB350 Then

            LeggiDescrizioneFornitore250(
                        NomeServer,
                        NomeDataBase,
                        ConnectionTimeOut,
                        SIDOrganizzazione,
                        SIDFornitore,
                        DescrizioneFornitore
                        )
        Else

            LeggiDescrizioneFornitore350(
                        NomeServer,
                        NomeDataBase,
                        ConnectionTimeOut,
                        SIDOrganizzazione,
                        SIDFornitore,
                        DescrizioneFornitore,
                        Indirizzo, Telefono, eMail, SitoWeb,
                        NoteFornitore
                        )

        End If

    End Sub

    ''' <summary>
    ''' Older-schema supplier lookup returning only the description. The system GUID maps to a
    ''' localised "supplier not defined" text before connecting.
    ''' </summary>
    Sub LeggiDescrizioneFornitore250(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal ConnectionTimeOut As Short,
        ByVal SIDOrganizzazione As Guid,
        ByVal SIDFornitore As Guid,
        ByRef DescrizioneFornitore As String
                                  )

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Tabella As SqlDataReader = Nothing
        Dim ErroreDB As Boolean = False
        Dim CommandString As String = ""

        Dim StrConn As New SP(ConnectionTimeOut)

        ' Short-circuited before connecting, so the system GUID never produces a query or a
        ' GUID-text fallback.
        If SIDFornitore = GUID_SISTEMA Then
            DescrizioneFornitore = My.Resources.Fornitore_non_definito
            Exit Sub
        End If

        Connessione = New SqlConnection(StrConn.StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreDB = True
            DescrizioneFornitore = ex.Message
        End Try

        If ErroreDB Then Exit Sub

        CommandString = "Select DescrizioneFornitore"

        CommandString = CommandString & " from Fornitori"

        CommandString = CommandString &
                     " where SIDOrganizzazione = @SIDOrganizzazione"
        CommandString = CommandString &
                    "   and SIDFornitore = @SIDFornitore"

        Comando = New SqlCommand(CommandString, Connessione)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
        Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore.ToString)

        Try
            Tabella = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreDB = True
            DescrizioneFornitore = ex.Message
        End Try

        If Not ErroreDB Then
            With Tabella
                Try
                If .HasRows Then
                    .Read()
                    DescrizioneFornitore = Trim(.GetString(0))
                Else
                    ' An unknown supplier yields its GUID text.
                    DescrizioneFornitore = SIDFornitore.ToString
                End If

                Finally
                .Close()
                Connessione.Close()
                End Try
            End With
        End If

        Connessione.Close()

    End Sub

    ''' <summary>
    ''' Schema 3.5.0+ supplier lookup reading description and contact details in one query. Error
    ''' paths and a missing row fill only the description, and leave the other five outputs as the
    ''' caller passed them.
    ''' </summary>
    Sub LeggiDescrizioneFornitore350(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal ConnectionTimeOut As Short,
        ByVal SIDOrganizzazione As Guid,
        ByVal SIDFornitore As Guid,
        ByRef DescrizioneFornitore As String,
        ByRef Indirizzo As String,
        ByRef Telefono As String,
        ByRef eMail As String,
        ByRef SitoWeb As String,
        ByRef NoteFornitore As String
                                  )

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Tabella As SqlDataReader = Nothing
        Dim ErroreDB As Boolean = False
        Dim CommandString As String = ""

        Dim StrConn As New SP(ConnectionTimeOut)

        ' There is no system-GUID shortcut here, unlike the 250 variant, so that GUID is queried
        ' too.
        Connessione = New SqlConnection(StrConn.StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreDB = True
            DescrizioneFornitore = ex.Message
        End Try

        Dim I As Integer

        ' Nested Ifs replace the early Exit Sub used elsewhere, so the final Close runs only when
        ' the connection actually opened.
        If Not ErroreDB Then

            ' Column order here fixes the indexes used below. Description is 0, Indirizzo 1,
            ' Telefono 2, eMail 3, SitoWeb 4 and NoteFornitore 5.
            CommandString = "Select DescrizioneFornitore, Indirizzo, Telefono, eMail, SitoWeb, NoteFornitore"

            CommandString = CommandString & " from Fornitori"

            CommandString = CommandString &
                " where SIDOrganizzazione = @SIDOrganizzazione"
            CommandString = CommandString &
                "   and SIDFornitore = @SIDFornitore"

            Comando = New SqlCommand(CommandString, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore.ToString)

            Try
                Tabella = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreDB = True
                DescrizioneFornitore = ex.Message
            End Try


            If Not ErroreDB Then
                With Tabella
                    Try
                    If .HasRows Then
                        .Read()

                        I = 0

                        ' GetString throws on a NULL column before Trim runs. Fields already read
                        ' keep their new values, later ones keep the caller's, and the Finally
                        ' still closes everything.
                        DescrizioneFornitore = .GetString(I).Trim
                        I += 1
                        Indirizzo = .GetString(I).Trim
                        I += 1
                        Telefono = .GetString(I).Trim
                        I += 1
                        eMail = .GetString(I).Trim
                        I += 1
                        SitoWeb = .GetString(I).Trim
                        I += 1
                        NoteFornitore = .GetString(I).Trim

                    Else
                        ' A missing row sets only the description to the supplier GUID text, and
                        ' leaves the contact fields unchanged.
                        DescrizioneFornitore = SIDFornitore.ToString
                    End If

                    Finally
                    .Close()
                    Connessione.Close()
                    End Try

                End With
            End If

            ' Reached whether the query succeeded or failed, as long as the connection opened;
            ' after success the Finally has already closed it.
            Connessione.Close()
        End If

    End Sub

#End Region

#Region "Contratti di Assistenza"

    ''' <summary>
    ''' Contract dispatcher across three schema ranges. Only the newest branch receives
    ''' SIDFornitoreSupporto, and only the two newer branches receive NoteContratto.
    ''' </summary>
    Sub LeggiDescrizioneContratto(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal ConnectionTimeOut As Short,
        ByVal VersioneDatabase As Version,
        ByVal SIDOrganizzazione As Guid,
        ByVal SIDFornitoreSupporto As Guid,
        ByVal SIDContratto As Guid,
        ByRef DescrizioneContratto As String,
        ByRef DescrizioneTipoContratto As String,
        ByRef DataScadenzaContratto As Date,
        ByRef NumeroTicketMax As Integer,
        ByRef NumeroTicketUsati As Integer,
        ByRef NoteContratto As String
                                   )
        Dim VersioneDB300 As New Version(3, 0, 0)
        Dim VersioneDB303 As New Version(3, 0, 3)

        ' Version defines comparison operators, so Case Is < and Case ... To ... work on it
        ' directly.
        Select Case VersioneDatabase

            ' Below 3.0.0, for example 2.9.9 or a two-part 3.0 whose build is undefined, the 250
            ' lookup is used.
            Case Is < VersioneDB300

                ' NoteContratto is not passed on this path, so for databases older than 3.0.0 it
                ' keeps the caller's value.
                LeggiDescrizioneContratto250(
                               NomeServer,
                               NomeDataBase,
                               ConnectionTimeOut,
                               SIDOrganizzazione,
                               SIDContratto,
                               DescrizioneContratto,
                               DescrizioneTipoContratto,
                               DataScadenzaContratto,
                               NumeroTicketMax,
                               NumeroTicketUsati
                               )

            Case VersioneDB300 To VersioneDB303

                LeggiDescrizioneContratto300(
                               NomeServer,
                               NomeDataBase,
                               ConnectionTimeOut,
                               SIDOrganizzazione,
                               SIDContratto,
                               DescrizioneContratto,
                               DescrizioneTipoContratto,
                               DataScadenzaContratto,
                               NumeroTicketMax,
                               NumeroTicketUsati,
                               NoteContratto
                               )

            ' Every version above 3.0.3 takes this branch, the only one that filters by
            ' SIDFornitoreSupporto.
            Case Else

                LeggiDescrizioneContratto350(
                               NomeServer,
                               NomeDataBase,
                               ConnectionTimeOut,
                               SIDOrganizzazione,
                               SIDFornitoreSupporto,
                               SIDContratto,
                               DescrizioneContratto,
                               DescrizioneTipoContratto,
                               DataScadenzaContratto,
                               NumeroTicketMax,
                               NumeroTicketUsati,
                               NoteContratto
                               )


        End Select


    End Sub

    ''' <summary>
    ''' Older-schema contract lookup. It reads description, type, expiry date and both ticket
    ''' counters, and turns the type byte into localised text. Every path through it assigns all
    ''' five outputs, except an unlisted type value, which leaves the type text untouched.
    ''' </summary>
    Sub LeggiDescrizioneContratto250(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal ConnectionTimeOut As Short,
        ByVal SIDOrganizzazione As Guid,
        ByVal SIDContratto As Guid,
        ByRef DescrizioneContratto As String,
        ByRef DescrizioneTipoContratto As String,
        ByRef DataScadenzaContratto As Date,
        ByRef NumeroTicketMax As Integer,
        ByRef NumeroTicketUsati As Integer
                                   )
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Tabella As SqlDataReader = Nothing
        Dim ErroreDB As Boolean = False
        Dim CommandString As String = ""
        Dim Tipo As TipoContrattoAssistenza

        ' SENZA_SCADENZA is the starting value of Tipo, which matches the no-expiry text used for
        ' a missing row.
        Tipo = TipoContrattoAssistenza.SENZA_SCADENZA

        Dim StrConn As New SP(ConnectionTimeOut)

        Connessione = New SqlConnection(StrConn.StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch ex As Exception

            ' On an open failure every output is reset. Both texts carry the exception message,
            ' the date becomes DATA_DUMMY and both counters become 0, so no value from a previous
            ' call survives.
            ErroreDB = True
            DescrizioneContratto = ex.Message
            DescrizioneTipoContratto = ex.Message
            DataScadenzaContratto = DATA_DUMMY
            NumeroTicketMax = 0
            NumeroTicketUsati = 0

        End Try

        If Not ErroreDB Then

            ' The SELECT order fixes the indexes below: description 0, type 1, expiry date 2,
            ' maximum tickets 3, used tickets 4.
            CommandString = "Select DescrizioneContratto, TipoContratto, DataScadenzaContratto,"

            CommandString = CommandString & " NumeroTicketMax, NumeroTicketUsati"

            CommandString = CommandString & " from Contratti"

            CommandString = CommandString &
                         " where SIDOrganizzazione = @SIDOrganizzazione"
            CommandString = CommandString &
                        "   and SIDContratto = @SIDContratto"

            Comando = New SqlCommand(CommandString, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto.ToString)

            Try
                Tabella = Comando.ExecuteReader()
            Catch ex As Exception

                ' A query failure resets the outputs exactly as an open failure does.
                ErroreDB = True
                DescrizioneContratto = ex.Message
                DescrizioneTipoContratto = ex.Message
                DataScadenzaContratto = DATA_DUMMY
                NumeroTicketMax = 0
                NumeroTicketUsati = 0
            End Try

            If Not ErroreDB Then
                With Tabella
                    Try
                    If .HasRows Then
                        .Read()

                        DescrizioneContratto = Trim(.GetString(0))

                        ' GetByte requires the column to come back as a tinyint; any other SQL
                        ' type makes it throw. The byte is then cast to the enum.
                        Tipo = CType(.GetByte(1), TipoContrattoAssistenza)
                        ' GetDateTime throws on a NULL expiry, so contracts without an expiry
                        ' still need a stored date for this read to succeed.
                        DataScadenzaContratto = .GetDateTime(2)

                        ' Both counters are read with GetInt32, which expects SQL int columns.
                        NumeroTicketMax = .GetInt32(3)
                        NumeroTicketUsati = .GetInt32(4)

                        ' Only the three listed enum members produce text. Any other byte reaches
                        ' the empty Case Else and leaves DescrizioneTipoContratto as the caller
                        ' passed it.
                        Select Case Tipo
                            Case TipoContrattoAssistenza.SENZA_SCADENZA
                                DescrizioneTipoContratto = My.Resources.Contratto_senza_scadenza
                            Case TipoContrattoAssistenza.A_SCADENZA
                                DescrizioneTipoContratto = My.Resources.Contratto_a_scadenza
                            Case TipoContrattoAssistenza.A_CONSUMO
                                DescrizioneTipoContratto = My.Resources.Contratto_a_consumo
                            Case Else
                        End Select

                    Else

                        ' A missing contract yields its GUID text, together with the no-expiry
                        ' type text, DATA_DUMMY as the date and zero for both counters.
                        DescrizioneContratto = SIDContratto.ToString
                        DescrizioneTipoContratto = My.Resources.Contratto_senza_scadenza
                        DataScadenzaContratto = DATA_DUMMY
                        NumeroTicketMax = 0
                        NumeroTicketUsati = 0

                    End If
                    Finally
                    ' The Finally closes the reader and the connection even if one of the typed
                    ' reads throws.
                    .Close()
                    Connessione.Close()
                    End Try
                End With

            End If

            ' Closes the connection on the path where ExecuteReader failed. It runs only when the
            ' connection had opened.
            Connessione.Close()

        End If

    End Sub

#End Region

End Module

' Picks, for a given database, which of several SQL views a caller may use to reach a hardware
' object, a workstation or a ticket, and runs one stored procedure that shares a ticket. Each view
' family has a Traduci function that maps a caller-side enum code onto this class's own enum and a
' Nome function that turns that code into the view name used in SQL text. It also has a Trova
' function that walks the enum range, calling a private VerificaSe probe that opens its own
' connection, and returns the first code whose view shows the requested row. The ticket family can
' also resolve a worklog view name from the chosen code. The stored procedure routine first
' confirms the procedure exists, then calls it and leaves its outcome in the class-level error
' fields; it clears the flag and the number at the start of each call.
Partial Public Class SP35

    ''' <summary>
    ''' Outcome of the last SPShareATicketAssignedToMyGroups350 call. It is True for any failure,
    ''' including a return code from the procedure that is zero or negative.
    ''' </summary>
    Private ErroreFunzione_internal As Boolean
    Private NumeroErrore_internal As Integer
    Private StringaErrore_internal As String
    Private ParametroSQL_internal As System.Data.SqlClient.SqlParameter
    Private TipoParametroSQL_internal As System.Data.SqlDbType
    Private NomeParametroSQL_internal As String
    ''' <summary>
    ''' Reader over the Sysobjects existence check; it is closed once HasRows has been read.
    ''' </summary>
    Private TabellaSQL_internal As System.Data.SqlClient.SqlDataReader

    Private ConnectionTimeOut_internal As Short

    Private AnnoRiferimento_internal As Integer
    Private NumeroChiamata_internal As Long

    ''' <summary>
    ''' SQL text of the existence check that runs before the stored procedure.
    ''' </summary>
    Private StringaSQL_internal As String

#Region "Gestione traduzione codice query ricerca oggetti hardware, postazioni, chiamate e raccordi di versione tra database e oggetto SP"

    ''' <summary>
    ''' Maps the caller-side code onto the same-named member of QueryOggettiHardwareUtilizzabile35,
    ''' case by case, so the two enums need not share numeric values. A code not listed falls back
    ''' to VWListOfAllHardwareObjects.
    ''' </summary>
    Friend Function TraduciCodiceQueryOggettiHardware350(ByVal CodiceQueryOggettiHardwareGlobale As QueryOggettiHardwareUtilizzabile) As QueryOggettiHardwareUtilizzabile35

        Dim CodiceQueryOggettiHardware As QueryOggettiHardwareUtilizzabile35

        CodiceQueryOggettiHardware = QueryOggettiHardwareUtilizzabile35.VWListOfAllHardwareObjects

        Select Case CodiceQueryOggettiHardwareGlobale

            Case QueryOggettiHardwareUtilizzabile.VWListOfAllHardwareObjects
                CodiceQueryOggettiHardware = QueryOggettiHardwareUtilizzabile35.VWListOfAllHardwareObjects

            Case QueryOggettiHardwareUtilizzabile.VWListOfHardwareObjectsIAssist
                CodiceQueryOggettiHardware = QueryOggettiHardwareUtilizzabile35.VWListOfHardwareObjectsIAssist

            Case QueryOggettiHardwareUtilizzabile.VWListOfHardwareObjectsIOwn
                CodiceQueryOggettiHardware = QueryOggettiHardwareUtilizzabile35.VWListOfHardwareObjectsIOwn

            Case QueryOggettiHardwareUtilizzabile.VWListOfHardwareObjectsInWorkstationsIAssist
                CodiceQueryOggettiHardware = QueryOggettiHardwareUtilizzabile35.VWListOfHardwareObjectsInWorkstationsIAssist

            Case QueryOggettiHardwareUtilizzabile.VWListOfHardwareObjectsInWorkstationsIOwn
                CodiceQueryOggettiHardware = QueryOggettiHardwareUtilizzabile35.VWListOfHardwareObjectsInWorkstationsIOwn

        End Select

        Return CodiceQueryOggettiHardware

    End Function

    ''' <summary>
    ''' Gives the view name placed after FROM in VerificaSeQueryOggettiHardwareUtilizzabile350. The
    ''' name is spelled like the member, and a code not listed gives an empty string.
    ''' </summary>
    Friend Function NomeQueryOggettiHardware350(ByVal CodiceQuery As QueryOggettiHardwareUtilizzabile35) As String

        Dim NomeQuery As String

        NomeQuery = ""

        Select Case CodiceQuery

            Case QueryOggettiHardwareUtilizzabile35.VWListOfAllHardwareObjects
                NomeQuery = "VWListOfAllHardwareObjects"

            Case QueryOggettiHardwareUtilizzabile35.VWListOfHardwareObjectsIAssist
                NomeQuery = "VWListOfHardwareObjectsIAssist"

            Case QueryOggettiHardwareUtilizzabile35.VWListOfHardwareObjectsIOwn
                NomeQuery = "VWListOfHardwareObjectsIOwn"

            Case QueryOggettiHardwareUtilizzabile35.VWListOfHardwareObjectsInWorkstationsIAssist
                NomeQuery = "VWListOfHardwareObjectsInWorkstationsIAssist"

            Case QueryOggettiHardwareUtilizzabile35.VWListOfHardwareObjectsInWorkstationsIOwn
                NomeQuery = "VWListOfHardwareObjectsInWorkstationsIOwn"

        End Select

        Return NomeQuery

    End Function

    ''' <summary>
    ''' Tries the codes that lie strictly between PRIMA_QUERY_UTILIZZABILE and
    ''' ULTIMA_QUERY_UTILIZZABILE in ascending numeric order, so the enum's order sets the priority
    ''' among views. It returns the first code whose view shows this hardware object for the
    ''' organization. When no view matches, or every probe fails to connect, it returns
    ''' VWListOfAllHardwareObjects.
    ''' </summary>
    Friend Function TrovaQueryOggettiHardwareUtilizzabile350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid) As QueryOggettiHardwareUtilizzabile35

        Dim CodiceQuery As QueryOggettiHardwareUtilizzabile35

        Dim SwQueryUtilizzabile As Boolean

        CodiceQuery = QueryOggettiHardwareUtilizzabile35.VWListOfAllHardwareObjects

        ' The loop steps by 1 over the enum's underlying values, so every integer between the two
        ' bounds is tried, including any that the enum does not name.
        For I As QueryOggettiHardwareUtilizzabile35 = QueryOggettiHardwareUtilizzabile35.PRIMA_QUERY_UTILIZZABILE To QueryOggettiHardwareUtilizzabile35.ULTIMA_QUERY_UTILIZZABILE

            ' The two bounds act as range markers, not views, and are skipped. Each remaining code
            ' costs one new connection and one query until a match stops the loop.
            If I <> QueryOggettiHardwareUtilizzabile35.PRIMA_QUERY_UTILIZZABILE And I <> QueryOggettiHardwareUtilizzabile35.ULTIMA_QUERY_UTILIZZABILE Then
                SwQueryUtilizzabile = VerificaSeQueryOggettiHardwareUtilizzabile350(I, NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware)
                If SwQueryUtilizzabile Then
                    CodiceQuery = I
                    Exit For
                End If
            End If

        Next

        Return CodiceQuery

    End Function

    ''' <summary>
    ''' Returns True only when the view for CodiceQuery yields a row for this hardware object whose
    ''' SIDOrganizzazione equals the requested one. A connection or query error gives False rather
    ''' than an exception. For example, if the view filters the object out, HasRows is False, the
    ''' holder keeps its starting value and the comparison fails.
    ''' </summary>
    Private Function VerificaSeQueryOggettiHardwareUtilizzabile350(ByVal CodiceQuery As QueryOggettiHardwareUtilizzabile35, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid) As Boolean

        Dim SwQueryUtilizzabile As Boolean

        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Dim TabellaSQL As System.Data.SqlClient.SqlDataReader

        Dim SwErroreSQL As Boolean
        Dim StringaSQL As String
        Dim SIDOrganizzazioneAppoggio As System.Guid

        SwQueryUtilizzabile = False

        SwErroreSQL = False
        StringaSQL = ""
        ' Starting value kept when no row comes back. The final comparison then succeeds only if
        ' the caller passed this same value as SIDOrganizzazione.
        SIDOrganizzazioneAppoggio = GUID_NULLO_internal

        ' Each probe builds its own connection from the server and database names. If it opens, it
        ' is closed before the function returns.
        ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        TabellaSQL = Nothing

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            SwErroreSQL = True
        End Try

        If Not SwErroreSQL Then

            ' TOP (1) is enough because only the existence of a matching row matters. The Guid
            ' keys are embedded as quoted text in their ToString form, so SQL Server compares them
            ' after converting the text.
            StringaSQL = "select top (1) SIDOrganizzazione"
            StringaSQL += " from " & NomeQueryOggettiHardware350(CodiceQuery)
            StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaSQL += "   and SIDHardware = '" & SIDHardware.ToString & "'"

            ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)

            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                SwErroreSQL = True
            End Try

            If Not SwErroreSQL Then

                With TabellaSQL

                    ' Only the first row is read, and GetGuid(0) expects the first column to hold
                    ' a non-null Guid.
                    If .HasRows Then

                        .Read()
                        SIDOrganizzazioneAppoggio = .GetGuid(0)

                    End If

                    .Close()

                End With

                ' The WHERE clause already filters on SIDOrganizzazione, so this is True exactly
                ' when a row was found, apart from the starting-value case noted above.
                If SIDOrganizzazioneAppoggio = SIDOrganizzazione Then
                    SwQueryUtilizzabile = True
                Else
                    SwQueryUtilizzabile = False
                End If

            Else

                SwQueryUtilizzabile = False

            End If

            ' Reached whether the query succeeded or failed, so the connection opened above is
            ' always closed here.
            ConnessioneSQL.Close()

        End If

        Return SwQueryUtilizzabile

    End Function

    ''' <summary>
    ''' Uses the same mapping scheme as for hardware objects, over the four workstation views. A
    ''' code not listed falls back to VWListOfAllWorkstations.
    ''' </summary>
    Friend Function TraduciCodiceQueryPostazioni350(ByVal CodiceQueryPostazioniGlobale As QueryPostazioniUtilizzabile) As QueryPostazioniUtilizzabile35

        Dim CodiceQueryPostazioni As QueryPostazioniUtilizzabile35

        CodiceQueryPostazioni = QueryPostazioniUtilizzabile35.VWListOfAllWorkstations

        Select Case CodiceQueryPostazioniGlobale

            Case QueryPostazioniUtilizzabile.VWListOfAllWorkstations
                CodiceQueryPostazioni = QueryPostazioniUtilizzabile35.VWListOfAllWorkstations

            Case QueryPostazioniUtilizzabile.VWListOfAllPublicWorkstations
                CodiceQueryPostazioni = QueryPostazioniUtilizzabile35.VWListOfAllPublicWorkstations

            Case QueryPostazioniUtilizzabile.VWListOfWorkstationsIAssist
                CodiceQueryPostazioni = QueryPostazioniUtilizzabile35.VWListOfWorkstationsIAssist

            Case QueryPostazioniUtilizzabile.VWListOfWorkstationsIOwn
                CodiceQueryPostazioni = QueryPostazioniUtilizzabile35.VWListOfWorkstationsIOwn

        End Select

        Return CodiceQueryPostazioni

    End Function

    ''' <summary>
    ''' Gives the view name for the workstation probes, spelled like the member, or an empty string
    ''' for a code not listed.
    ''' </summary>
    Friend Function NomeQueryPostazioni350(ByVal CodiceQuery As QueryPostazioniUtilizzabile35) As String

        Dim NomeQuery As String

        NomeQuery = ""

        Select Case CodiceQuery

            Case QueryPostazioniUtilizzabile35.VWListOfAllWorkstations
                NomeQuery = "VWListOfAllWorkstations"

            Case QueryPostazioniUtilizzabile35.VWListOfAllPublicWorkstations
                NomeQuery = "VWListOfAllPublicWorkstations"

            Case QueryPostazioniUtilizzabile35.VWListOfWorkstationsIAssist
                NomeQuery = "VWListOfWorkstationsIAssist"

            Case QueryPostazioniUtilizzabile35.VWListOfWorkstationsIOwn
                NomeQuery = "VWListOfWorkstationsIOwn"

        End Select

        Return NomeQuery

    End Function

    ''' <summary>
    ''' Runs the same first-match search as for hardware objects but is keyed on SIDPostazione.
    ''' VWListOfAllWorkstations is returned when no view in range shows the workstation.
    ''' </summary>
    Friend Function TrovaQueryPostazioniUtilizzabile350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDPostazione As System.Guid) As QueryPostazioniUtilizzabile35

        Dim CodiceQuery As QueryPostazioniUtilizzabile35

        Dim SwQueryUtilizzabile As Boolean

        CodiceQuery = QueryPostazioniUtilizzabile35.VWListOfAllWorkstations

        For I As QueryPostazioniUtilizzabile35 = QueryPostazioniUtilizzabile35.PRIMA_QUERY_UTILIZZABILE To QueryPostazioniUtilizzabile35.ULTIMA_QUERY_UTILIZZABILE

            ' The range markers are skipped here just as in the hardware search.
            If I <> QueryPostazioniUtilizzabile35.PRIMA_QUERY_UTILIZZABILE And I <> QueryPostazioniUtilizzabile35.ULTIMA_QUERY_UTILIZZABILE Then
                SwQueryUtilizzabile = VerificaSeQueryPostazioniUtilizzabile350(I, NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazione)
                If SwQueryUtilizzabile Then
                    CodiceQuery = I
                    Exit For
                End If
            End If

        Next

        Return CodiceQuery

    End Function

    ''' <summary>
    ''' Workstation version of the view probe. It is True only when the chosen view returns a row
    ''' for this organization and workstation, and any error yields False.
    ''' </summary>
    Private Function VerificaSeQueryPostazioniUtilizzabile350(ByVal CodiceQuery As QueryPostazioniUtilizzabile35, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDPostazione As System.Guid) As Boolean

        Dim SwQueryUtilizzabile As Boolean

        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Dim TabellaSQL As System.Data.SqlClient.SqlDataReader

        Dim SwErroreSQL As Boolean
        Dim StringaSQL As String
        Dim SIDOrganizzazioneAppoggio As System.Guid

        SwQueryUtilizzabile = False

        SwErroreSQL = False
        StringaSQL = ""
        SIDOrganizzazioneAppoggio = GUID_NULLO_internal

        ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        TabellaSQL = Nothing

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            SwErroreSQL = True
        End Try

        If Not SwErroreSQL Then

            ' Same query shape as the hardware probe, filtered on SIDPostazione instead of
            ' SIDHardware.
            StringaSQL = "select top (1) SIDOrganizzazione"
            StringaSQL += " from " & NomeQueryPostazioni350(CodiceQuery)
            StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaSQL += "   and SIDPostazione = '" & SIDPostazione.ToString & "'"

            ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)

            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                SwErroreSQL = True
            End Try

            If Not SwErroreSQL Then

                With TabellaSQL

                    If .HasRows Then

                        .Read()
                        SIDOrganizzazioneAppoggio = .GetGuid(0)

                    End If

                    .Close()

                End With

                ' Because the WHERE clause filters on the organization, a match here means a row
                ' was found.
                If SIDOrganizzazioneAppoggio = SIDOrganizzazione Then
                    SwQueryUtilizzabile = True
                Else
                    SwQueryUtilizzabile = False
                End If

            Else

                SwQueryUtilizzabile = False

            End If

            ConnessioneSQL.Close()

        End If

        Return SwQueryUtilizzabile

    End Function

    ''' <summary>
    ''' Maps the caller-side ticket code onto the same-named QueryChiamateUtilizzabile35 member.
    ''' Codes not listed fall back to VWListOfAllTickets.
    ''' </summary>
    Friend Function TraduciCodiceQueryChiamate350(ByVal CodiceQueryChiamateGlobale As QueryChiamateUtilizzabile) As QueryChiamateUtilizzabile35

        Dim CodiceQueryChiamate As QueryChiamateUtilizzabile35

        CodiceQueryChiamate = QueryChiamateUtilizzabile35.VWListOfAllTickets

        Select Case CodiceQueryChiamateGlobale

            Case QueryChiamateUtilizzabile.VWListOfAllTickets
                CodiceQueryChiamate = QueryChiamateUtilizzabile35.VWListOfAllTickets

            Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMyGroups
                CodiceQueryChiamate = QueryChiamateUtilizzabile35.VWListOfTicketsAssignedToMyGroups

            Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMe
                CodiceQueryChiamate = QueryChiamateUtilizzabile35.VWListOfTicketsAssignedToMe

            Case QueryChiamateUtilizzabile.VWListOfTicketsCreatedByMe
                CodiceQueryChiamate = QueryChiamateUtilizzabile35.VWListOfTicketsCreatedByMe

            Case QueryChiamateUtilizzabile.VWListOfTicketsWhereWelteRiaTheContact
                CodiceQueryChiamate = QueryChiamateUtilizzabile35.VWListOfTicketsWhereWelteRiaTheContact

            Case QueryChiamateUtilizzabile.VWListOfTicketsSharedWithMe
                CodiceQueryChiamate = QueryChiamateUtilizzabile35.VWListOfTicketsSharedWithMe

            Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesImConnectedWith
                CodiceQueryChiamate = QueryChiamateUtilizzabile35.VWListOfTicketsOnEnterpriseServicesImConnectedWith

            Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesIOwn
                CodiceQueryChiamate = QueryChiamateUtilizzabile35.VWListOfTicketsOnEnterpriseServicesIOwn

            Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIAssist
                CodiceQueryChiamate = QueryChiamateUtilizzabile35.VWListOfTicketsOnWorkstationsIAssist

            Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIOwn
                CodiceQueryChiamate = QueryChiamateUtilizzabile35.VWListOfTicketsOnWorkstationsIOwn

            Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIAssist
                CodiceQueryChiamate = QueryChiamateUtilizzabile35.VWListOfTicketsOnHardwareObjectsIAssist

            Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIOwn
                CodiceQueryChiamate = QueryChiamateUtilizzabile35.VWListOfTicketsOnHardwareObjectsIOwn

            Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist
                CodiceQueryChiamate = QueryChiamateUtilizzabile35.VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist

            Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn
                CodiceQueryChiamate = QueryChiamateUtilizzabile35.VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn

        End Select

        Return CodiceQueryChiamate

    End Function

    ''' <summary>
    ''' Gives the view name for the ticket probes. It is also the base to which
    ''' TrovaQueryChiamateWorklogUtilizzabile350 appends Worklog or PublicWorklog.
    ''' </summary>
    Friend Function NomeQueryChiamate350(ByVal CodiceQuery As QueryChiamateUtilizzabile35) As String

        Dim NomeQuery As String

        NomeQuery = ""

        Select Case CodiceQuery

            Case QueryChiamateUtilizzabile35.VWListOfAllTickets
                NomeQuery = "VWListOfAllTickets"

            Case QueryChiamateUtilizzabile35.VWListOfTicketsAssignedToMyGroups
                NomeQuery = "VWListOfTicketsAssignedToMyGroups"

            Case QueryChiamateUtilizzabile35.VWListOfTicketsAssignedToMe
                NomeQuery = "VWListOfTicketsAssignedToMe"

            Case QueryChiamateUtilizzabile35.VWListOfTicketsCreatedByMe
                NomeQuery = "VWListOfTicketsCreatedByMe"

            Case QueryChiamateUtilizzabile35.VWListOfTicketsWhereWelteRiaTheContact
                NomeQuery = "VWListOfTicketsWhereWelteRiaTheContact"

            Case QueryChiamateUtilizzabile35.VWListOfTicketsSharedWithMe
                NomeQuery = "VWListOfTicketsSharedWithMe"

            Case QueryChiamateUtilizzabile35.VWListOfTicketsOnEnterpriseServicesImConnectedWith
                NomeQuery = "VWListOfTicketsOnEnterpriseServicesImConnectedWith"

            Case QueryChiamateUtilizzabile35.VWListOfTicketsOnEnterpriseServicesIOwn
                NomeQuery = "VWListOfTicketsOnEnterpriseServicesIOwn"

            Case QueryChiamateUtilizzabile35.VWListOfTicketsOnWorkstationsIAssist
                NomeQuery = "VWListOfTicketsOnWorkstationsIAssist"

            Case QueryChiamateUtilizzabile35.VWListOfTicketsOnWorkstationsIOwn
                NomeQuery = "VWListOfTicketsOnWorkstationsIOwn"

            Case QueryChiamateUtilizzabile35.VWListOfTicketsOnHardwareObjectsIAssist
                NomeQuery = "VWListOfTicketsOnHardwareObjectsIAssist"

            Case QueryChiamateUtilizzabile35.VWListOfTicketsOnHardwareObjectsIOwn
                NomeQuery = "VWListOfTicketsOnHardwareObjectsIOwn"

            Case QueryChiamateUtilizzabile35.VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist
                NomeQuery = "VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist"

            Case QueryChiamateUtilizzabile35.VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn
                NomeQuery = "VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn"

        End Select

        Return NomeQuery

    End Function

    ''' <summary>
    ''' First-match search over the ticket views, where a ticket is identified by organization,
    ''' ticket type, reference year and number. It falls back to VWListOfAllTickets when no view in
    ''' range shows the ticket.
    ''' </summary>
    Friend Function TrovaQueryChiamateUtilizzabile350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As QueryChiamateUtilizzabile35

        Dim CodiceQuery As QueryChiamateUtilizzabile35

        Dim SwQueryUtilizzabile As Boolean

        CodiceQuery = QueryChiamateUtilizzabile35.VWListOfAllTickets

        For I As QueryChiamateUtilizzabile35 = QueryChiamateUtilizzabile35.PRIMA_QUERY_UTILIZZABILE To QueryChiamateUtilizzabile35.ULTIMA_QUERY_UTILIZZABILE

            ' The range markers are skipped as in the other searches.
            If I <> QueryChiamateUtilizzabile35.PRIMA_QUERY_UTILIZZABILE And I <> QueryChiamateUtilizzabile35.ULTIMA_QUERY_UTILIZZABILE Then
                SwQueryUtilizzabile = VerificaSeQueryChiamateUtilizzabile350(I, NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
                If SwQueryUtilizzabile Then
                    CodiceQuery = I
                    Exit For
                End If
            End If

        Next

        Return CodiceQuery

    End Function

    ''' <summary>
    ''' Chooses which worklog view to read for a ticket view: the name plus "Worklog" when that view
    ''' can be queried at all, otherwise the name plus "PublicWorklog". For example,
    ''' VWListOfTicketsAssignedToMe gives VWListOfTicketsAssignedToMeWorklog if a SELECT on it runs,
    ''' else VWListOfTicketsAssignedToMePublicWorklog. The PublicWorklog view is never probed, and a
    ''' failed connection also leads to it.
    ''' </summary>
    Friend Function TrovaQueryChiamateWorklogUtilizzabile350(ByVal CodiceQuery As QueryChiamateUtilizzabile35, ByVal NomeServer As String, ByVal NomeDatabase As String) As String

        Dim NomeVistaUtilizzabile As String

        Dim SwQueryPublicWorklogUtilizzabile As Boolean

        NomeVistaUtilizzabile = ""
        SwQueryPublicWorklogUtilizzabile = VerificaSeQueryChiamateWorklogUtilizzabile350(CodiceQuery, NomeServer, NomeDatabase)

        If SwQueryPublicWorklogUtilizzabile Then
            NomeVistaUtilizzabile = NomeQueryChiamate350(CodiceQuery) & "Worklog"
        Else
            NomeVistaUtilizzabile = NomeQueryChiamate350(CodiceQuery) & "PublicWorklog"
        End If

        Return NomeVistaUtilizzabile

    End Function

    ''' <summary>
    ''' Ticket version of the view probe. It is True only when the view holds a row matching all
    ''' four ticket keys within this organization, and False on any connection or query error.
    ''' </summary>
    Private Function VerificaSeQueryChiamateUtilizzabile350(ByVal CodiceQuery As QueryChiamateUtilizzabile35, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As Boolean

        Dim SwQueryUtilizzabile As Boolean

        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Dim TabellaSQL As System.Data.SqlClient.SqlDataReader

        Dim SwErroreSQL As Boolean
        Dim StringaSQL As String
        Dim SIDOrganizzazioneAppoggio As System.Guid

        SwQueryUtilizzabile = False

        SwErroreSQL = False
        StringaSQL = ""
        SIDOrganizzazioneAppoggio = GUID_NULLO_internal

        ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        TabellaSQL = Nothing

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            SwErroreSQL = True
        End Try

        If Not SwErroreSQL Then

            StringaSQL = "select top (1) SIDOrganizzazione"
            StringaSQL += " from " & NomeQueryChiamate350(CodiceQuery)
            StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaSQL += "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
            ' Year and number are numeric and are appended without quotes, unlike the Guid keys.
            StringaSQL += "   and AnnoRiferimento = " & AnnoRiferimento.ToString
            StringaSQL += "   and NumeroChiamata = " & NumeroChiamata.ToString

            ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)

            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                SwErroreSQL = True
            End Try

            If Not SwErroreSQL Then

                With TabellaSQL

                    If .HasRows Then

                        .Read()
                        SIDOrganizzazioneAppoggio = .GetGuid(0)

                    End If

                    .Close()

                End With

                If SIDOrganizzazioneAppoggio = SIDOrganizzazione Then
                    SwQueryUtilizzabile = True
                Else
                    SwQueryUtilizzabile = False
                End If

            Else

                SwQueryUtilizzabile = False

            End If

            ConnessioneSQL.Close()

        End If

        Return SwQueryUtilizzabile

    End Function

    ''' <summary>
    ''' Tests only whether the Worklog view for the code can be queried. Success depends on the
    ''' SELECT executing, not on rows, so an empty view still counts as usable, while an error
    ''' opening the connection or running the query gives False.
    ''' </summary>
    Private Function VerificaSeQueryChiamateWorklogUtilizzabile350(ByVal CodiceQuery As QueryChiamateUtilizzabile35, ByVal NomeServer As String, ByVal NomeDataBase As String) As Boolean

        Dim SwQueryUtilizzabile As Boolean

        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Dim TabellaSQL As System.Data.SqlClient.SqlDataReader

        Dim SwErroreSQL As Boolean
        Dim StringaSQL As String

        SwQueryUtilizzabile = False

        SwErroreSQL = False
        StringaSQL = ""

        ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        TabellaSQL = Nothing

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            SwErroreSQL = True
        End Try

        If Not SwErroreSQL Then

            StringaSQL = "select top (1) SIDOrganizzazione"
            ' There is no WHERE clause because the query is only a probe of the view.
            StringaSQL += " from " & NomeQueryChiamate350(CodiceQuery) & "Worklog"

            ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)

            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                SwErroreSQL = True
            End Try

            If Not SwErroreSQL Then
                SwQueryUtilizzabile = True
                ' The reader is closed unread, since only the fact that execution succeeded
                ' matters.
                TabellaSQL.Close()
            Else
                SwQueryUtilizzabile = False
            End If

            ConnessioneSQL.Close()

        End If

        Return SwQueryUtilizzabile

    End Function

#End Region

#Region "SPShareATicketAssignedToMyGroups350"

    ''' <summary>
    ''' Calls the stored procedure that the schema names for SPShareATicketAssignedToMyGroups,
    ''' passing the ticket keys, the workstation, the work-info text and the public flag. Results go
    ''' only to the class error fields. The steps run in this order: open a connection, confirm the
    ''' procedure exists in Sysobjects, build the command, execute it, then translate the return
    ''' code.
    ''' </summary>
    Friend Sub SPShareATicketAssignedToMyGroups350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDPostazione As System.Guid, ByVal TestoWorkInfo As String, ByVal SwPublic As Boolean)

        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand

        Dim SwErroreSQL As Boolean

        ' The name comes from the schema object, so the existence check and the command use the
        ' same procedure name.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPShareATicketAssignedToMyGroups).NomeOggetto
        ' The flag and the number are cleared for each call. StringaErrore_internal is not cleared
        ' here, but every later path writes a message to it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            SwErroreSQL = True
            StringaErrore_internal = ex.Message
        End Try

        If Not SwErroreSQL Then

            ' object_id resolves the dbo-qualified name. An empty result means this database lacks
            ' the procedure, and that case is reported with the resource message instead of
            ' running anything.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)

            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                With TabellaSQL_internal

                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    .Close()

                End With

            End If

            ' The command is built only when the procedure was found; otherwise the call ends with
            ' the message already set.
            If Not ErroreFunzione_internal Then

                Try
                    ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    'seleziono la variabile di ritorno: Int, Output
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' @Ritorno is added as an Output parameter, not as ReturnValue, so its value
                    ' comes from an output parameter of that name in the procedure.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'seleziono il parametro: NVarChar(4000), Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs a Size, and 4000 matches the
                    ' NVarChar(4000) noted above.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'seleziono il parametro: Bit, Input
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Inputs are assigned through the collection by name, which reaches the
                    ' parameter object just added. Each name must match the procedure's own
                    ' parameter.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    'seleziono il parametro: UniqueIdentifier, Input
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    'seleziono il parametro: UniqueIdentifier, Input
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    'seleziono il parametro: SmallInt, Input
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    'seleziono il parametro: Int, Input
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    'seleziono il parametro: UniqueIdentifier, Input
                    NomeParametroSQL_internal = "@SIDPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

                    'seleziono il parametro: VarChar, Input
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    ' No Size is set, so ADO.NET sizes this VarChar from the length of the string
                    ' at execution.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo

                    'seleziono il parametro: Bit, Input
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    Try
                        ' 1001 marks an exception from the execution itself, so it is kept apart
                        ' from the codes the procedure returns.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        Try
                            ' CInt throws on a DBNull output, which leaves -1 and the exception
                            ' message.
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            ' This runs after the @Ritorno step, so it replaces any message set
                            ' there; a failed conversion leaves an empty string.
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Only a positive return code counts as success, while zero and negative
                        ' codes are errors. For example, @Ritorno = 3 sets ErroreFunzione_internal
                        ' to False, and @Ritorno = 0 sets it to True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' For every code except -1 and -2, positives included, the message is
                        ' replaced by the text StringaDescrizioneErrore35 gives for the name and
                        ' code. For -1 and -2 the procedure's @StringaErrore text is kept. For
                        ' example, a return of -2 keeps the procedure's own message.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If

                    End If

                End If

            End If

            ' Reached on every path where the open succeeded, including a missing procedure and a
            ' failed execution.
            ConnessioneSQL.Close()

        Else

            ' Connection failure: the message already holds the exception text, and
            ' NumeroErrore_internal stays 0.
            ErroreFunzione_internal = True

        End If

    End Sub

#End Region

End Class

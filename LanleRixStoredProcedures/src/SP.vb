' Routes view-name lookups, usable-query discovery and ticket sharing to the SP35 procedure set
' chosen by database version. Each public method first makes sure the version is known: the first
' call reads it from the server and database it was given and caches Major.Minor.Build, and later
' calls reuse that value whatever names they receive. A Select Case on the cached version then
' picks the procedures, and since it holds only Case Else, every version gets a fresh SP35 built
' with the stored timeout. Query codes are translated between the global enums and their 35
' counterparts in both directions, and sharing copies SP35's error and ticket values back.
Partial Public Class SP

#Region "variabili private"
    Private ErroreFunzione_internal As Boolean
    Private NumeroErrore_internal As Integer
    Private StringaErrore_internal As String

    ''' <summary>
    ''' Together the year and number identify a ticket. Their Short and Integer types match the
    ''' CShort and CInt conversions that SPShareATicketForView applies before calling
    ''' ImpostaValoriChiamata.
    ''' </summary>
    Private AnnoRiferimento_internal As Short
    Private NumeroChiamata_internal As Integer

    Private NomeServer_internal As String
    Private NomeDataBase_internal As String

    ''' <summary>
    ''' Passed to the constructor of every SP35 created in this class, so all database work routed
    ''' from here uses this one timeout. Being Short, it cannot exceed 32767.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short

    ''' <summary>
    ''' Full version as returned by VersioneCompletaDatabase on the first call. Routing reads only
    ''' the reduced copy below, and only that copy is tested for Nothing.
    ''' </summary>
    Private VersioneCompletaDataBase_internal As System.Version
    Private VersioneRidottaDataBase_internal As System.Version

#End Region
#Region "properties"
#End Region
#Region "funzioni publiche"
    ''' <summary>
    ''' Gives the view name for an enterprise-service group query. The global code is translated to
    ''' its 35 equivalent, and SP35 turns that into a name, which is returned as it is with no
    ''' suffix.
    ''' </summary>
    Public Function NomeQueryGruppiDiServiziEnterprise(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal CodiceGlobaleQueryServiziEnterprise As QueryServiziEnterpriseUtilizzabile) As String
        Dim NomeQuery As String = ""
        ' Lazy version read. Only the first call on an instance touches the database for it; later
        ' calls skip it even when NomeServer or NomeDatabase differ. If VersioneCompletaDatabase
        ' returns Nothing, reading Major raises a NullReferenceException and the cache stays
        ' Nothing, so the next call tries again.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            ' Both cache fields are set before the Select runs, so the dispatch below never sees
            ' Nothing once this block finishes.
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' Version dispatch point. With only Case Else, every version value reaches SP35; a Case
        ' added above Case Else would take priority for the versions it matches.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' A new SP35 is built on every call and dropped when the method returns, so no
                ' state carries over between calls through it.
                Dim ProcedureSP As New SP35(ConnectionTimeOut_internal)
                ' The translation must come first because NomeQueryGruppiDiServiziEnterprise350
                ' takes the 35 code, not the global one.
                NomeQuery = ProcedureSP.NomeQueryGruppiDiServiziEnterprise350(ProcedureSP.TraduciCodiceQueryServiziEnterprise350(CodiceGlobaleQueryServiziEnterprise))
        End Select
        Return NomeQuery
    End Function

    ''' <summary>
    ''' Follows the same path as NomeQueryGruppiDiServiziEnterprise but ends in
    ''' NomeQueryServiziEnterprise350. That base name is also what the Documenti and
    ''' DocumentiPubblici variants build on.
    ''' </summary>
    Public Function NomeQueryServiziEnterprise(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal CodiceGlobaleQueryServiziEnterprise As QueryServiziEnterpriseUtilizzabile) As String
        Dim NomeQuery As String = ""
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim ProcedureSP As New SP35(ConnectionTimeOut_internal)
                NomeQuery = ProcedureSP.NomeQueryServiziEnterprise350(ProcedureSP.TraduciCodiceQueryServiziEnterprise350(CodiceGlobaleQueryServiziEnterprise))
        End Select
        Return NomeQuery
    End Function

    ''' <summary>
    ''' Derived name: the enterprise-service base name followed by "Documents". For example, if the
    ''' base lookup returns N, the result is N &amp; "Documents".
    ''' </summary>
    Public Function NomeQueryServiziEnterpriseDocumenti(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal CodiceGlobaleQueryServiziEnterprise As QueryServiziEnterpriseUtilizzabile) As String
        Dim NomeQuery As String = ""
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim ProcedureSP As New SP35(ConnectionTimeOut_internal)
                ' The suffix is appended to whatever the 350 lookup returns. An empty base name
                ' would leave just "Documents".
                NomeQuery = ProcedureSP.NomeQueryServiziEnterprise350(ProcedureSP.TraduciCodiceQueryServiziEnterprise350(CodiceGlobaleQueryServiziEnterprise)) & "Documents"
        End Select
        Return NomeQuery
    End Function

    ''' <summary>
    ''' Same as NomeQueryServiziEnterpriseDocumenti but with the suffix "PublicDocuments". All three
    ''' enterprise-service names share one base lookup, so changing that lookup changes all of them
    ''' together.
    ''' </summary>
    Public Function NomeQueryServiziEnterpriseDocumentiPubblici(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal CodiceGlobaleQueryServiziEnterprise As QueryServiziEnterpriseUtilizzabile) As String
        Dim NomeQuery As String = ""
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim ProcedureSP As New SP35(ConnectionTimeOut_internal)
                NomeQuery = ProcedureSP.NomeQueryServiziEnterprise350(ProcedureSP.TraduciCodiceQueryServiziEnterprise350(CodiceGlobaleQueryServiziEnterprise)) & "PublicDocuments"
        End Select
        Return NomeQuery
    End Function

    ''' <summary>
    ''' Asks SP35 which enterprise-service query applies to the given organisation and service, then
    ''' maps the 35 answer to the global enum member of the same name.
    ''' </summary>
    Public Function TrovaQueryServiziEnterpriseUtilizzabile(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDServizioEnterprise As System.Guid) As QueryServiziEnterpriseUtilizzabile
        ' Fallback result: if the 35 answer matches none of the cases below, the caller gets the
        ' list of all enterprise services.
        Dim QueryTrovata As QueryServiziEnterpriseUtilizzabile = QueryServiziEnterpriseUtilizzabile.VWListOfAllEnterpriseServices
        Dim QueryTrovata35 As QueryServiziEnterpriseUtilizzabile35 = QueryServiziEnterpriseUtilizzabile35.VWListOfAllEnterpriseServices
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim ProcedureSP As New SP35(ConnectionTimeOut_internal)
                ' Unlike the name methods, this passes the server and database on to SP35 again.
                ' The lookup itself therefore uses the names given on this call, even after the
                ' version is cached.
                QueryTrovata35 = ProcedureSP.TrovaQueryServiziEnterpriseUtilizzabile350(NomeServer, NomeDataBase, SIDOrganizzazione, SIDServizioEnterprise)
                ' Four members are mapped one by one. A new 35 member needs a case here, otherwise
                ' it falls back to VWListOfAllEnterpriseServices without any error.
                Select Case QueryTrovata35
                    Case QueryServiziEnterpriseUtilizzabile35.VWListOfAllEnterpriseServices
                        QueryTrovata = QueryServiziEnterpriseUtilizzabile.VWListOfAllEnterpriseServices
                    Case QueryServiziEnterpriseUtilizzabile35.VWListOfEnterpriseServicesImConnectedWith
                        QueryTrovata = QueryServiziEnterpriseUtilizzabile.VWListOfEnterpriseServicesImConnectedWith
                    Case QueryServiziEnterpriseUtilizzabile35.VWListOfEnterpriseServicesIOwn
                        QueryTrovata = QueryServiziEnterpriseUtilizzabile.VWListOfEnterpriseServicesIOwn
                    Case QueryServiziEnterpriseUtilizzabile35.VWListOfEnterpriseServicesSharedToThePublic
                        QueryTrovata = QueryServiziEnterpriseUtilizzabile.VWListOfEnterpriseServicesSharedToThePublic
                End Select
        End Select
        Return QueryTrovata
    End Function

    ''' <summary>
    ''' Gives the hardware-object view name by the same two steps: global code to 35 code, then 35
    ''' code to name.
    ''' </summary>
    Public Function NomeQueryOggettiHardware(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal CodiceGlobaleQueryOggettiHardware As QueryOggettiHardwareUtilizzabile) As String
        Dim NomeQuery As String = ""
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim ProcedureSP As New SP35(ConnectionTimeOut_internal)
                NomeQuery = ProcedureSP.NomeQueryOggettiHardware350(ProcedureSP.TraduciCodiceQueryOggettiHardware350(CodiceGlobaleQueryOggettiHardware))
        End Select
        Return NomeQuery
    End Function

    ''' <summary>
    ''' Finds the hardware-object query usable for an organisation and a hardware item, with
    ''' VWListOfAllHardwareObjects as the default.
    ''' </summary>
    Public Function TrovaQueryOggettiHardwareUtilizzabile(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid) As QueryOggettiHardwareUtilizzabile
        Dim QueryTrovata As QueryOggettiHardwareUtilizzabile = QueryOggettiHardwareUtilizzabile.VWListOfAllHardwareObjects
        Dim QueryTrovata35 As QueryOggettiHardwareUtilizzabile35 = QueryOggettiHardwareUtilizzabile35.VWListOfAllHardwareObjects
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim ProcedureSP As New SP35(ConnectionTimeOut_internal)
                QueryTrovata35 = ProcedureSP.TrovaQueryOggettiHardwareUtilizzabile350(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware)
                ' Five 35 members are mapped to their global namesakes. Any other value leaves the
                ' default set at the start of the method.
                Select Case QueryTrovata35
                    Case QueryOggettiHardwareUtilizzabile35.VWListOfAllHardwareObjects
                        QueryTrovata = QueryOggettiHardwareUtilizzabile.VWListOfAllHardwareObjects
                    Case QueryOggettiHardwareUtilizzabile35.VWListOfHardwareObjectsIAssist
                        QueryTrovata = QueryOggettiHardwareUtilizzabile.VWListOfHardwareObjectsIAssist
                    Case QueryOggettiHardwareUtilizzabile35.VWListOfHardwareObjectsIOwn
                        QueryTrovata = QueryOggettiHardwareUtilizzabile.VWListOfHardwareObjectsIOwn
                    Case QueryOggettiHardwareUtilizzabile35.VWListOfHardwareObjectsInWorkstationsIAssist
                        QueryTrovata = QueryOggettiHardwareUtilizzabile.VWListOfHardwareObjectsInWorkstationsIAssist
                    Case QueryOggettiHardwareUtilizzabile35.VWListOfHardwareObjectsInWorkstationsIOwn
                        QueryTrovata = QueryOggettiHardwareUtilizzabile.VWListOfHardwareObjectsInWorkstationsIOwn
                End Select
        End Select
        Return QueryTrovata
    End Function

    ''' <summary>
    ''' Gives the workstation view name, translating the global code through
    ''' TraduciCodiceQueryPostazioni350 first.
    ''' </summary>
    Public Function NomeQueryPostazioni(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal CodiceGlobaleQueryPostazioni As QueryPostazioniUtilizzabile) As String
        Dim NomeQuery As String = ""
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim ProcedureSP As New SP35(ConnectionTimeOut_internal)
                NomeQuery = ProcedureSP.NomeQueryPostazioni350(ProcedureSP.TraduciCodiceQueryPostazioni350(CodiceGlobaleQueryPostazioni))
        End Select
        Return NomeQuery
    End Function

    ''' <summary>
    ''' Finds the workstation query usable for an organisation and a workstation. It is the only
    ''' lookup here that can answer without calling SP35.
    ''' </summary>
    Public Function TrovaQueryPostazioniUtilizzabile(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDPostazione As System.Guid) As QueryPostazioniUtilizzabile
        Dim QueryTrovata As QueryPostazioniUtilizzabile = QueryPostazioniUtilizzabile.VWListOfAllWorkstations
        Dim QueryTrovata35 As QueryPostazioniUtilizzabile35 = QueryPostazioniUtilizzabile35.VWListOfAllWorkstations
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' When SIDPostazione equals GUID_NULLO, no SP35 is created and no lookup runs; the
                ' answer is all workstations. The version block above still runs first, so even
                ' this path reads the version on the first call.
                If SIDPostazione = GUID_NULLO Then
                    QueryTrovata = QueryPostazioniUtilizzabile.VWListOfAllWorkstations
                Else
                    Dim ProcedureSP As New SP35(ConnectionTimeOut_internal)
                    QueryTrovata35 = ProcedureSP.TrovaQueryPostazioniUtilizzabile350(NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazione)
                    ' Three members are mapped. Any other 35 value keeps VWListOfAllWorkstations.
                    Select Case QueryTrovata35
                        Case QueryPostazioniUtilizzabile35.VWListOfAllWorkstations
                            QueryTrovata = QueryPostazioniUtilizzabile.VWListOfAllWorkstations
                        Case QueryPostazioniUtilizzabile35.VWListOfWorkstationsIAssist
                            QueryTrovata = QueryPostazioniUtilizzabile.VWListOfWorkstationsIAssist
                        Case QueryPostazioniUtilizzabile35.VWListOfWorkstationsIOwn
                            QueryTrovata = QueryPostazioniUtilizzabile.VWListOfWorkstationsIOwn
                    End Select
                End If
        End Select
        Return QueryTrovata
    End Function

    ''' <summary>
    ''' Gives the base ticket view name. The five NomeQueryChiamate variants below all append a
    ''' fixed suffix to this same base.
    ''' </summary>
    Public Function NomeQueryChiamate(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal CodiceGlobaleQueryChiamate As QueryChiamateUtilizzabile) As String
        Dim NomeQuery As String = ""
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim ProcedureSP As New SP35(ConnectionTimeOut_internal)
                NomeQuery = ProcedureSP.NomeQueryChiamate350(ProcedureSP.TraduciCodiceQueryChiamate350(CodiceGlobaleQueryChiamate))
        End Select
        Return NomeQuery
    End Function

    ''' <summary>
    ''' Name of the ticket shares view: the base name plus "Shares", so a base N gives N &amp;
    ''' "Shares".
    ''' </summary>
    Public Function NomeQueryChiamateCondivisioni(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal CodiceGlobaleQueryChiamate As QueryChiamateUtilizzabile) As String
        Dim NomeQuery As String = ""
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim ProcedureSP As New SP35(ConnectionTimeOut_internal)
                NomeQuery = ProcedureSP.NomeQueryChiamate350(ProcedureSP.TraduciCodiceQueryChiamate350(CodiceGlobaleQueryChiamate)) & "Shares"
        End Select
        Return NomeQuery
    End Function

    ''' <summary>
    ''' Name of the optional-services view: the base ticket name plus "OptionalServices".
    ''' </summary>
    Public Function NomeQueryChiamateServiziAccessori(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal CodiceGlobaleQueryChiamate As QueryChiamateUtilizzabile) As String
        Dim NomeQuery As String = ""
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim ProcedureSP As New SP35(ConnectionTimeOut_internal)
                NomeQuery = ProcedureSP.NomeQueryChiamate350(ProcedureSP.TraduciCodiceQueryChiamate350(CodiceGlobaleQueryChiamate)) & "OptionalServices"
        End Select
        Return NomeQuery
    End Function

    ''' <summary>
    ''' Appends "Attachments" here, whereas the enterprise-service document variant appends
    ''' "Documents". The two families use different suffixes.
    ''' </summary>
    Public Function NomeQueryChiamateDocumenti(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal CodiceGlobaleQueryChiamate As QueryChiamateUtilizzabile) As String
        Dim NomeQuery As String = ""
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim ProcedureSP As New SP35(ConnectionTimeOut_internal)
                NomeQuery = ProcedureSP.NomeQueryChiamate350(ProcedureSP.TraduciCodiceQueryChiamate350(CodiceGlobaleQueryChiamate)) & "Attachments"
        End Select
        Return NomeQuery
    End Function

    ''' <summary>
    ''' Name of the worklog view: the base ticket name plus "Worklog".
    ''' </summary>
    Public Function NomeQueryChiamateWorkinfo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal CodiceGlobaleQueryChiamate As QueryChiamateUtilizzabile) As String
        Dim NomeQuery As String = ""
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim ProcedureSP As New SP35(ConnectionTimeOut_internal)
                NomeQuery = ProcedureSP.NomeQueryChiamate350(ProcedureSP.TraduciCodiceQueryChiamate350(CodiceGlobaleQueryChiamate)) & "Worklog"
        End Select
        Return NomeQuery
    End Function

    ''' <summary>
    ''' Public worklog name: the base ticket name plus "PublicWorklog".
    ''' TrovaQueryChiamateWorkinfoUtilizzabile gets a worklog name by another route, directly from
    ''' SP35.
    ''' </summary>
    Public Function NomeQueryChiamateWorkinfoPubbliche(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal CodiceGlobaleQueryChiamate As QueryChiamateUtilizzabile) As String
        Dim NomeQuery As String = ""
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim ProcedureSP As New SP35(ConnectionTimeOut_internal)
                NomeQuery = ProcedureSP.NomeQueryChiamate350(ProcedureSP.TraduciCodiceQueryChiamate350(CodiceGlobaleQueryChiamate)) & "PublicWorklog"
        End Select
        Return NomeQuery
    End Function

    ''' <summary>
    ''' Finds the ticket query usable for one ticket, identified by organisation, ticket type, year
    ''' and number. All of these, plus the server and database, are forwarded to SP35.
    ''' </summary>
    Public Function TrovaQueryChiamateUtilizzabile(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As QueryChiamateUtilizzabile
        ' Default result when SP35 returns a member with no case below: the list of all tickets.
        Dim QueryTrovata As QueryChiamateUtilizzabile = QueryChiamateUtilizzabile.VWListOfAllTickets
        Dim QueryTrovata35 As QueryChiamateUtilizzabile35 = QueryChiamateUtilizzabile35.VWListOfAllTickets
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim ProcedureSP As New SP35(ConnectionTimeOut_internal)
                QueryTrovata35 = ProcedureSP.TrovaQueryChiamateUtilizzabile350(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
                ' Fourteen 35 members are mapped to the global members of the same name.
                ' TrovaQueryChiamateWorkinfoUtilizzabile holds the same pairs in reverse, so both
                ' mappings must change together.
                Select Case QueryTrovata35
                    Case QueryChiamateUtilizzabile35.VWListOfAllTickets
                        QueryTrovata = QueryChiamateUtilizzabile.VWListOfAllTickets
                    Case QueryChiamateUtilizzabile35.VWListOfTicketsAssignedToMyGroups
                        QueryTrovata = QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMyGroups
                    Case QueryChiamateUtilizzabile35.VWListOfTicketsAssignedToMe
                        QueryTrovata = QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMe
                    Case QueryChiamateUtilizzabile35.VWListOfTicketsCreatedByMe
                        QueryTrovata = QueryChiamateUtilizzabile.VWListOfTicketsCreatedByMe
                    Case QueryChiamateUtilizzabile35.VWListOfTicketsWhereWelteRiaTheContact
                        QueryTrovata = QueryChiamateUtilizzabile.VWListOfTicketsWhereWelteRiaTheContact
                    Case QueryChiamateUtilizzabile35.VWListOfTicketsSharedWithMe
                        QueryTrovata = QueryChiamateUtilizzabile.VWListOfTicketsSharedWithMe
                    Case QueryChiamateUtilizzabile35.VWListOfTicketsOnEnterpriseServicesImConnectedWith
                        QueryTrovata = QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesImConnectedWith
                    Case QueryChiamateUtilizzabile35.VWListOfTicketsOnEnterpriseServicesIOwn
                        QueryTrovata = QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesIOwn
                    Case QueryChiamateUtilizzabile35.VWListOfTicketsOnWorkstationsIAssist
                        QueryTrovata = QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIAssist
                    Case QueryChiamateUtilizzabile35.VWListOfTicketsOnWorkstationsIOwn
                        QueryTrovata = QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIOwn
                    Case QueryChiamateUtilizzabile35.VWListOfTicketsOnHardwareObjectsIAssist
                        QueryTrovata = QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIAssist
                    Case QueryChiamateUtilizzabile35.VWListOfTicketsOnHardwareObjectsIOwn
                        QueryTrovata = QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIOwn
                    Case QueryChiamateUtilizzabile35.VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist
                        QueryTrovata = QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist
                    Case QueryChiamateUtilizzabile35.VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn
                        QueryTrovata = QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn
                End Select
        End Select
        Return QueryTrovata
    End Function

    ''' <summary>
    ''' Works in the reverse direction: the global code becomes a 35 code, and SP35 returns the
    ''' worklog view name. Its parameter order differs from the other methods, with the query code
    ''' first and then the server and database.
    ''' </summary>
    Public Function TrovaQueryChiamateWorkinfoUtilizzabile(ByVal CodiceQuery As QueryChiamateUtilizzabile, ByVal NomeServer As String, ByVal NomeDatabase As String) As String
        ' Starts as Nothing, but the single Case Else branch always assigns it, so the return
        ' value is whatever SP35 gives back.
        Dim NomeQuery As String = Nothing
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' Nothing on an enum is its zero value. A global code with no case below therefore
                ' reaches SP35 as that value instead of raising an error.
                Dim Query35 As QueryChiamateUtilizzabile35 = Nothing
                Dim ProcedureSP As New SP35(ConnectionTimeOut_internal)
                ' The translation is done by this Select rather than by
                ' TraduciCodiceQueryChiamate350 as in NomeQueryChiamate, so adding a ticket query
                ' member means updating this mapping as well.
                Select Case CodiceQuery
                    Case QueryChiamateUtilizzabile.VWListOfAllTickets
                        Query35 = QueryChiamateUtilizzabile35.VWListOfAllTickets
                    Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMyGroups
                        Query35 = QueryChiamateUtilizzabile35.VWListOfTicketsAssignedToMyGroups
                    Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMe
                        Query35 = QueryChiamateUtilizzabile35.VWListOfTicketsAssignedToMe
                    Case QueryChiamateUtilizzabile.VWListOfTicketsCreatedByMe
                        Query35 = QueryChiamateUtilizzabile35.VWListOfTicketsCreatedByMe
                    Case QueryChiamateUtilizzabile.VWListOfTicketsWhereWelteRiaTheContact
                        Query35 = QueryChiamateUtilizzabile35.VWListOfTicketsWhereWelteRiaTheContact
                    Case QueryChiamateUtilizzabile.VWListOfTicketsSharedWithMe
                        Query35 = QueryChiamateUtilizzabile35.VWListOfTicketsSharedWithMe
                    Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesImConnectedWith
                        Query35 = QueryChiamateUtilizzabile35.VWListOfTicketsOnEnterpriseServicesImConnectedWith
                    Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesIOwn
                        Query35 = QueryChiamateUtilizzabile35.VWListOfTicketsOnEnterpriseServicesIOwn
                    Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIAssist
                        Query35 = QueryChiamateUtilizzabile35.VWListOfTicketsOnWorkstationsIAssist
                    Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIOwn
                        Query35 = QueryChiamateUtilizzabile35.VWListOfTicketsOnWorkstationsIOwn
                    Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIAssist
                        Query35 = QueryChiamateUtilizzabile35.VWListOfTicketsOnHardwareObjectsIAssist
                    Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIOwn
                        Query35 = QueryChiamateUtilizzabile35.VWListOfTicketsOnHardwareObjectsIOwn
                    Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist
                        Query35 = QueryChiamateUtilizzabile35.VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist
                    Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn
                        Query35 = QueryChiamateUtilizzabile35.VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn
                End Select
                ' SP35 receives the server and database again, as in the Trova methods, so the
                ' current call's names are used for this lookup.
                NomeQuery = ProcedureSP.TrovaQueryChiamateWorklogUtilizzabile350(Query35, NomeServer, NomeDatabase)
        End Select
        Return NomeQuery
    End Function

    ''' <summary>
    ''' Shares a ticket through the SP35 procedure that matches the query the caller is working in.
    ''' All ten remaining arguments are forwarded unchanged. VWListOfAllTickets uses
    ''' SPChiamataAggiungiCondivisione350; each of the other 13 codes has its own SPShareATicket
    ''' procedure named after its view.
    ''' </summary>
    Public Sub SPShareATicketForView(ByVal QueryCorrente As QueryChiamateUtilizzabile, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDPostazione As System.Guid, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim ProcedureSP As New SP35(ConnectionTimeOut_internal)
                ' A code with no case here runs no procedure, but execution still continues to the
                ' error and ticket copies below.
                Select Case QueryCorrente
                    Case QueryChiamateUtilizzabile.VWListOfAllTickets
                        ProcedureSP.SPChiamataAggiungiCondivisione350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkinfo, SwPublic)
                    Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMyGroups
                        ProcedureSP.SPShareATicketAssignedToMyGroups350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkinfo, SwPublic)
                    Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMe
                        ProcedureSP.SPShareATicketAssignedToMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkinfo, SwPublic)
                    Case QueryChiamateUtilizzabile.VWListOfTicketsCreatedByMe
                        ProcedureSP.SPShareATicketCreatedByMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkinfo, SwPublic)
                    Case QueryChiamateUtilizzabile.VWListOfTicketsWhereWelteRiaTheContact
                        ProcedureSP.SPShareATicketWhereWelteRiaTheContact350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkinfo, SwPublic)
                    Case QueryChiamateUtilizzabile.VWListOfTicketsSharedWithMe
                        ProcedureSP.SPShareATicketSharedWithMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkinfo, SwPublic)
                    Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesImConnectedWith
                        ProcedureSP.SPShareATicketOnAnEnterpriseServiceImConnectedWith350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkinfo, SwPublic)
                    Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesIOwn
                        ProcedureSP.SPShareATicketOnAnEnterpriseServiceIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkinfo, SwPublic)
                    Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIAssist
                        ProcedureSP.SPShareATicketOnAWorkstationIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkinfo, SwPublic)
                    Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIOwn
                        ProcedureSP.SPShareATicketOnAWorkstationIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkinfo, SwPublic)
                    Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIAssist
                        ProcedureSP.SPShareATicketOnAnHardwareObjectIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkinfo, SwPublic)
                    Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIOwn
                        ProcedureSP.SPShareATicketOnAnHardwareObjectIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkinfo, SwPublic)
                    Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist
                        ProcedureSP.SPShareATicketOnAnHardwareObjectInAWorkstationIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkinfo, SwPublic)
                    Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn
                        ProcedureSP.SPShareATicketOnAnHardwareObjectInAWorkstationIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDPostazione, TestoWorkinfo, SwPublic)
                End Select
                ' Copies SP35's error flag, description and number into this instance right after
                ' the procedure. Callers must read the outcome from SP, because the SP35 object is
                ' discarded when the method ends.
                ImpostaValoriDiErrore(ProcedureSP.ErroreProcedura, ProcedureSP.DescrizioneErrore, ProcedureSP.NumeroErroreProcedura)
                ' Copies back the ticket year and number as SP35 holds them after the procedure.
                ' If a value does not fit Short or Integer, CShort or CInt raises an
                ' OverflowException before ImpostaValoriChiamata runs, after the error values have
                ' already been set.
                ImpostaValoriChiamata(CShort(ProcedureSP.AnnoRiferimento), CInt(ProcedureSP.NumeroChiamata))
        End Select
    End Sub
#End Region

End Class

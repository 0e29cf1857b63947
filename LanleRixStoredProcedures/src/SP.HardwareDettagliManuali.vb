' Sends manual edits of a hardware record (components, software, local administrators, services,
' profiles, disks, interfaces, IP addresses, moves) to the stored-procedure wrapper that matches
' the database schema version. Every public method follows one path: if the shared version field
' is still Nothing, read the version and store a Major.Minor.Build copy; pick a band with Select
' Case; build a fresh SP25, SP30 or SP35 helper with ConnectionTimeOut_internal; call that band's
' routine; then hand the helper's error values to ImpostaValoriDiErrore. The version field is
' state shared across the class, so the first read fixes the band for every later call on the same
' object. The SqlTypes import is used only by the SqlString parameter of the logical-disk method.
Imports System.Data.SqlTypes

Partial Public Class SP

#Region "Variabili per determinare se chiamare una routine Vecchia Maniera o dei Nuovi Tempi"

#End Region

#Region "Distinzione Stored procedures per versione"

    ''' <summary>
    ''' Adds a hardware component by hand. Schema bands: below 3.0.0 uses SP25; 3.0.0 through 3.0.2
    ''' uses the 300 routine; 3.0.3 up to but not including 3.5.0 uses the 303 routine; 3.5.0 and
    ''' above uses the 350 routine.
    ''' </summary>
    Public Sub SPHardwareComponenteHardwareAggiuntaManuale(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal DriverClass As String, ByVal DescrizioneComponenteHardware As String)

        ' The database is queried only on the first call; every method here shares this cached
        ' value.
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Runs only while the reduced field is Nothing. If VersioneCompletaDatabase throws
            ' here, that field stays Nothing and the next call of any method queries again. The
            ' check ignores NomeServer and NomeDataBase, so once the field is set, its version is
            ' reused even when a later call names another server or database.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Select Case tests clauses in order and the first match wins. Each Case Is < below only
        ' sees versions not taken by the clauses above it, so reordering changes which routine
        ' runs.
        Select Case VersioneRidottaDataBase_internal

            ' Version's less-than compares Major, then Minor, then Build, so 2.9.99 matches here
            ' and 3.0.0 does not.
            Case Is < New Version(3, 0, 0)

                ' A new helper is built on every call with the current ConnectionTimeOut_internal,
                ' so a timeout change on this object applies from the next call in every band.
                Dim pSP25 As SP25 = New SP25(ConnectionTimeOut_internal)

                ' The server and database names are passed to the helper again; nothing from the
                ' version query is handed on.
                pSP25.NuovoComponenteHardwareManuale(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware, DriverClass, DescrizioneComponenteHardware)
                ' The helper is local and dropped on return, so this copy is the only way the
                ' caller sees the outcome of the call. Every branch needs it.
                ImpostaValoriDiErrore(pSP25.ErroreProcedura, pSP25.DescrizioneErrore, pSP25.NumeroErroreProcedura)

            ' VB's To range is inclusive at both ends: 3.0.0, 3.0.1 and 3.0.2 match here, and
            ' 3.0.3 falls through to the next clause.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)

                Dim pSP30 As SP30 = New SP30(ConnectionTimeOut_internal)

                ' Takes the same six arguments as the SP25 call; between the 300 and 303 bands
                ' only the routine name differs.
                pSP30.SPHardwareComponenteHardwareAggiuntaManuale300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware, DriverClass, DescrizioneComponenteHardware)
                ImpostaValoriDiErrore(pSP30.ErroreProcedura, pSP30.DescrizioneErrore, pSP30.NumeroErroreProcedura)

            ' Reached only for 3.0.3 up to 3.4.x, for example 3.0.5 or 3.4.9. Moved above the
            ' range clause, it would also take 3.0.0 through 3.0.2.
            Case Is < New Version(3, 5, 0)

                ' A Dim inside a Case block is scoped to that block, so each branch can declare
                ' its own pSP30 without a name clash.
                Dim pSP30 As SP30 = New SP30(ConnectionTimeOut_internal)

                ' For example, a database at 3.2.7 is not below 3.0.0 and lies outside 3.0.0 to
                ' 3.0.2, so it reaches this call.
                pSP30.SPHardwareComponenteHardwareAggiuntaManuale303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware, DriverClass, DescrizioneComponenteHardware)
                ImpostaValoriDiErrore(pSP30.ErroreProcedura, pSP30.DescrizioneErrore, pSP30.NumeroErroreProcedura)

            ' Any version from 3.5.0 up, including higher majors such as 4.0.0.
            Case Else

                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' Only the 350 routine takes SwTestaDirittiEsecuzione, so the flag has no effect
                ' below 3.5.0.
                pSP35.SPHardwareComponenteHardwareAggiuntaManuale350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, DriverClass, DescrizioneComponenteHardware)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Deletes a software component, using the same four version bands as the hardware component
    ''' method above.
    ''' </summary>
    Public Sub SPHardwareComponenteSoftwareElimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal SoftwareProvider As String, ByVal DescrizioneComponenteSoftware As String)

        ' This read-and-reduce block is repeated in every method. Any change to how the version is
        ' read or reduced must be made in each copy, or methods could choose bands from different
        ' values.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Same four clauses in the same order as the hardware-component method. A band edge moved
        ' there must move here too, or one database would get add and delete routines from
        ' different bands.
        Select Case VersioneRidottaDataBase_internal

            Case Is < New Version(3, 0, 0)

                ' In this band the software is identified only by the organisation and hardware
                ' SIDs plus DescrizioneComponenteSoftware.
                Dim pSP25 As SP25 = New SP25(ConnectionTimeOut_internal)

                pSP25.EliminaComponenteSoftware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware, DescrizioneComponenteSoftware) 'Salto SoftwareProvider perchè non supportato
                ImpostaValoriDiErrore(pSP25.ErroreProcedura, pSP25.DescrizioneErrore, pSP25.NumeroErroreProcedura)

            Case New Version(3, 0, 0) To New Version(3, 0, 2)

                Dim pSP30 As SP30 = New SP30(ConnectionTimeOut_internal)

                pSP30.SPHardwareComponenteSoftwareElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware, DescrizioneComponenteSoftware) 'Salto SoftwareProvider perchè non supportato
                ImpostaValoriDiErrore(pSP30.ErroreProcedura, pSP30.DescrizioneErrore, pSP30.NumeroErroreProcedura)

            ' Example 3.1.0: it is not below 3.0.0 and lies outside 3.0.0 to 3.0.2, but it is
            ' below 3.5.0, so the 303 routine runs.
            Case Is < New Version(3, 5, 0)

                Dim pSP30 As SP30 = New SP30(ConnectionTimeOut_internal)

                pSP30.SPHardwareComponenteSoftwareElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware, DescrizioneComponenteSoftware) 'Salto SoftwareProvider perchè non supportato
                ImpostaValoriDiErrore(pSP30.ErroreProcedura, pSP30.DescrizioneErrore, pSP30.NumeroErroreProcedura)

            Case Else

                ' From 3.5.0 up, the helper also receives the rights flag, placed right after the
                ' database name as in every 350 call in this class.
                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' SoftwareProvider reaches the database only in this branch.
                pSP35.SPHardwareComponenteSoftwareElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, SoftwareProvider, DescrizioneComponenteSoftware)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Adds a software component by hand, using the same four version bands. Patch is passed in
    ''' every band; SoftwareProvider only from 3.5.0.
    ''' </summary>
    Public Sub SPHardwareComponenteSoftwareAggiuntaManuale(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal SoftwareProvider As String, ByVal DescrizioneComponenteSoftware As String, ByVal Patch As Boolean)

        ' If another method already filled the field, this block is skipped and no query is made.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The band edges match the deletion method exactly, so an add and a later delete on one
        ' database use routines of the same band (300 with 300, 303 with 303).
        Select Case VersioneRidottaDataBase_internal

            Case Is < New Version(3, 0, 0)

                Dim pSP25 As SP25 = New SP25(ConnectionTimeOut_internal)

                ' Patch is forwarded unchanged. It is the only value the pre-3.5.0 add routines
                ' take beyond the two SIDs and the description.
                pSP25.NuovoComponenteSoftwareManuale(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware, DescrizioneComponenteSoftware, Patch) 'Salto SoftwareProvider perchè non supportato
                ImpostaValoriDiErrore(pSP25.ErroreProcedura, pSP25.DescrizioneErrore, pSP25.NumeroErroreProcedura)

            Case New Version(3, 0, 0) To New Version(3, 0, 2)

                Dim pSP30 As SP30 = New SP30(ConnectionTimeOut_internal)

                ' Argument list identical to the SP25 call. Only the routine name ties this band
                ' to the 300 schema.
                pSP30.SPHardwareComponenteSoftwareAggiuntaManuale300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware, DescrizioneComponenteSoftware, Patch) 'Salto SoftwareProvider perchè non supportato
                ImpostaValoriDiErrore(pSP30.ErroreProcedura, pSP30.DescrizioneErrore, pSP30.NumeroErroreProcedura)

            Case Is < New Version(3, 5, 0)

                Dim pSP30 As SP30 = New SP30(ConnectionTimeOut_internal)

                ' Same arguments again; for example, 3.4.9 reaches this call while 3.5.0 goes to
                ' Case Else.
                pSP30.SPHardwareComponenteSoftwareAggiuntaManuale303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware, DescrizioneComponenteSoftware, Patch) 'Salto SoftwareProvider perchè non supportato
                ImpostaValoriDiErrore(pSP30.ErroreProcedura, pSP30.DescrizioneErrore, pSP30.NumeroErroreProcedura)

            Case Else

                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' Order is flag, SIDs, provider, description, then Patch. SoftwareProvider sits
                ' before the description, as in the 350 deletion call.
                pSP35.SPHardwareComponenteSoftwareAggiuntaManuale350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, SoftwareProvider, DescrizioneComponenteSoftware, Patch)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Only Case Else is present, so every schema version, including those below 3.5.0, goes to the
    ''' 350 routine. A band for an older or newer routine must go above Case Else.
    ''' </summary>
    Public Sub SPHardwareAmministratoreLocaleApprova(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal NomeDominio As String, ByVal NomeUtente As String, ByVal NoteApprovazione As String, ByVal DataScadenzaApprovazione As Date)

        ' The read still runs even though the single Case Else accepts every value. The first call
        ' here pays for the version query and leaves the field filled for the multi-band methods.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Kept as Select Case so further bands can be added without changing the shape shared with
        ' the other methods.
        Select Case VersioneRidottaDataBase_internal

            Case Else

                ' Even a database at 2.5.0 reaches this helper, where the component methods would
                ' have used SP25 for it.
                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' DataScadenzaApprovazione is a non-nullable Date, so the caller always supplies a
                ' value.
                pSP35.SPHardwareAmministratoreLocaleApprova350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, NomeDominio, NomeUtente, NoteApprovazione, DataScadenzaApprovazione)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Single-band dispatch: every version goes to the 350 routine. Unlike approval, this takes no
    ''' expiry date.
    ''' </summary>
    Public Sub SPHardwareAmministratoreLocaleDisapprova(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal NomeDominio As String, ByVal NomeUtente As String, ByVal NoteApprovazione As String)

        ' The reduced version plays no part in which routine runs here; the block matters only for
        ' filling the shared field.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Any value, Nothing included, matches Case Else, so this Select Case always reaches the
        ' SP35 call.
        Select Case VersioneRidottaDataBase_internal

            Case Else

                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' Argument order matches the approval call up to NoteApprovazione, so a caller can
                ' pass the same values to either routine.
                pSP35.SPHardwareAmministratoreLocaleDisapprova350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, NomeDominio, NomeUtente, NoteApprovazione)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Single-band dispatch to the 350 routine. Clears both states for the domain and user pair
    ''' given.
    ''' </summary>
    Public Sub SPHardwareAmministratoreLocaleRimuoviApprovazioneEDisapprovazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal NomeDominio As String, ByVal NomeUtente As String)

        ' The version read serves only the shared field, as in the other single-band methods.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            Case Else

                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' Only the domain and user name identify the entry; no notes and no date are sent.
                pSP35.SPHardwareAmministratoreLocaleRimuoviApprovazioneEDisapprovazione350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, NomeDominio, NomeUtente)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Single-band dispatch to the 350 routine.
    ''' </summary>
    Public Sub SPHardwareAmministratoreLocaleElimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal NomeDominio As String, ByVal NomeUtente As String)

        ' Same lazy read as elsewhere; no band depends on it in this method.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            Case Else

                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' Takes exactly the same arguments as the call that removes approval and
                ' disapproval. Only the routine named decides which operation the database
                ' performs.
                pSP35.SPHardwareAmministratoreLocaleElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, NomeDominio, NomeUtente)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Single-band dispatch to the 350 routine. StartMode and StartName are passed as plain
    ''' strings, with no check here.
    ''' </summary>
    Public Sub SPHardwareServizioAggiuntaManuale(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal ServiceName As String, ByVal DisplayName As String, ByVal StartMode As String, ByVal StartName As String)

        ' Here the parameter is spelled NomeDatabase. VB identifiers ignore case, so it is passed
        ' exactly like NomeDataBase in the other methods.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            Case Else

                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' The four service strings go through in declaration order (ServiceName,
                ' DisplayName, StartMode, StartName), with no trimming or empty check on this
                ' side.
                pSP35.SPHardwareServizioAggiuntaManuale350(NomeServer, NomeDatabase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, ServiceName, DisplayName, StartMode, StartName)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Single-band dispatch to the 350 routine. The service is identified by ServiceName alone.
    ''' </summary>
    Public Sub SPHardwareServizioElimina(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal ServiceName As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            Case Else

                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' Only ServiceName is sent with the SIDs, so DisplayName, StartMode and StartName
                ' play no part in this call.
                pSP35.SPHardwareServizioElimina350(NomeServer, NomeDatabase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, ServiceName)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Single-band dispatch to the 350 routine.
    ''' </summary>
    Public Sub SPHardwareProfiloLocaleAggiuntaManuale(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal NomeProfilo As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            Case Else

                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' NomeProfilo is the only value beyond the shared identifiers. It is passed as
                ' given, with no trimming or empty-string check here.
                pSP35.SPHardwareProfiloLocaleAggiuntaManuale350(NomeServer, NomeDatabase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, NomeProfilo)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Single-band dispatch to the 350 routine. The profile is identified by NomeProfilo alone.
    ''' </summary>
    Public Sub SPHardwareProfiloLocaleElimina(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal NomeProfilo As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            Case Else

                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' Same argument list as the profile add call; only the routine differs.
                pSP35.SPHardwareProfiloLocaleElimina350(NomeServer, NomeDatabase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, NomeProfilo)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Single-band dispatch to the 350 routine. Size is Int64 here, unlike the Integer sizes of
    ''' logical disks.
    ''' </summary>
    Public Sub SPHardwareDiscoFisicoAggiuntaManuale(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal DeviceID As String, ByVal Caption As String, ByVal InterfaceType As String, ByVal MediaType As String, ByVal FirmwareRevision As String, ByVal Manufacturer As String, ByVal Model As String, ByVal SerialNumber As String, ByVal Size As Int64)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            Case Else

                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' Size stays Int64 all the way to the helper, so a value such as 4,000,000,000,
                ' above the Integer limit of 2,147,483,647, passes without overflow.
                pSP35.SPHardwareDiscoFisicoAggiuntaManuale350(NomeServer, NomeDatabase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, DeviceID, Caption, InterfaceType, MediaType, FirmwareRevision, Manufacturer, Model, SerialNumber, Size)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Single-band dispatch to the 350 routine. The disk is identified by DeviceID within the given
    ''' hardware.
    ''' </summary>
    Public Sub SPHardwareDiscoFisicoElimina(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal DeviceID As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            Case Else

                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' Only DeviceID is sent besides the organisation and hardware SIDs; none of the
                ' descriptive fields from the add call are needed.
                pSP35.SPHardwareDiscoFisicoElimina350(NomeServer, NomeDatabase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, DeviceID)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Single-band dispatch to the 350 routine. Size and FreeSpace are Integer, so each holds at
    ''' most 2,147,483,647 in whatever unit the caller uses. VolumeName is SqlString, so
    ''' SqlString.Null can be passed through where the other strings cannot carry it.
    ''' </summary>
    Public Sub SPHardwareDiscoLogicoAggiuntaManuale(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal DeviceID As String, ByVal Description As String, ByVal FileSystem As String, ByVal Size As Integer, ByVal FreeSpace As Integer, ByVal ProviderName As String, ByVal VolumeSerialNumber As String, ByVal VolumeName As SqlString)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            Case Else

                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' A caller holding Int64 sizes must convert before calling. VB's CInt throws
                ' OverflowException above 2,147,483,647, for example on 3,000,000,000. VolumeName
                ' is passed as SqlString, so a null reaches the helper unchanged.
                pSP35.SPHardwareDiscoLogicoAggiuntaManuale350(NomeServer, NomeDatabase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, DeviceID, Description, FileSystem, Size, FreeSpace, ProviderName, VolumeSerialNumber, VolumeName)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Single-band dispatch to the 350 routine.
    ''' </summary>
    Public Sub SPHardwareDiscoLogicoElimina(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal DeviceID As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            Case Else

                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' Same shape as the physical-disk deletion, with DeviceID as the only key beyond
                ' the SIDs. Only the routine named tells the two disk kinds apart.
                pSP35.SPHardwareDiscoLogicoElimina350(NomeServer, NomeDatabase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, DeviceID)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Single-band dispatch to the 350 routine. SIDInterfaccia is supplied by the caller for both
    ''' creation and modification.
    ''' </summary>
    Public Sub SPHardwareInterfacciaManualeCreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal SIDInterfaccia As Guid, ByVal DescrizioneInterfaccia As String, ByVal MACAddress As String)

        ' The read only fills the shared field; the single Case Else below ignores its value.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            Case Else

                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' SIDInterfaccia and MACAddress go through unchanged. This method makes no choice
                ' between creating and updating; the 350 routine receives the same arguments
                ' either way.
                pSP35.SPHardwareInterfacciaManualeCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, SIDInterfaccia, DescrizioneInterfaccia, MACAddress)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Single-band dispatch to the 350 routine.
    ''' </summary>
    Public Sub SPHardwareInterfacciaElimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal SIDInterfaccia As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            Case Else

                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' The interface is named only by SIDInterfaccia, the same value the caller
                ' supplied to the create-or-modify call.
                pSP35.SPHardwareInterfacciaElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, SIDInterfaccia)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Single-band dispatch to the 350 routine. IndirizzoIP is a plain string with no format check
    ''' here.
    ''' </summary>
    Public Sub SPHardwareInterfacciaIndirizzoIPManualeAggiungi(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal SIDInterfaccia As Guid, ByVal IndirizzoIP As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            Case Else

                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' SIDInterfaccia is sent with the address, so the interface SID given to the
                ' create call is what links the address to that interface.
                pSP35.SPHardwareInterfacciaIndirizzoIPManualeAggiungi350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, SIDInterfaccia, IndirizzoIP)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Single-band dispatch to the 350 routine. The address is matched by the interface and
    ''' IndirizzoIP given.
    ''' </summary>
    Public Sub SPHardwareInterfacciaIndirizzoIPElimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal SIDInterfaccia As Guid, ByVal IndirizzoIP As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            Case Else

                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' Same argument list as the IP add call; the two differ only in the routine named.
                pSP35.SPHardwareInterfacciaIndirizzoIPElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, SIDInterfaccia, IndirizzoIP)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Moves hardware between two locations given as Da and A identifiers. This method has five
    ''' bands, not four: 3.0.2 has its own routine, so the range used elsewhere is split here.
    ''' </summary>
    Public Sub SPHardwareSposta(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDAreaDa As Guid, ByVal SIDSitoDa As Guid, ByVal SIDBuildingDa As Guid, ByVal SIDPianoDa As Guid, ByVal SIDRoomDa As Guid, ByVal SIDPostazioneDa As Guid, ByVal SIDAreaA As Guid, ByVal SIDSitoA As Guid, ByVal SIDBuildingA As Guid, ByVal SIDPianoA As Guid, ByVal SIDRoomA As Guid, ByVal SIDPostazioneA As Guid, ByVal SIDHardware As Guid, ByVal CausaleTrasferimento As String, ByVal NoLogModifiche As Boolean)

        ' Same lazy read. Here the revision drop matters most, because one clause below tests a
        ' single exact version.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = _
                New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            ' Every 0.x, 1.x and 2.x schema comes here and uses the SP25 transfer routine.
            Case Is < New Version(3, 0, 0)

                Dim pSP25 As SP25 = New SP25(ConnectionTimeOut_internal)

                ' Below 3.0.2 neither NoLogModifiche nor SwTestaDirittiEsecuzione is passed, so
                ' both have no effect there.
                pSP25.TrasferisciHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDAreaDa, SIDSitoDa, SIDBuildingDa, SIDPianoDa, SIDRoomDa, SIDPostazioneDa, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, SIDPostazioneA, SIDHardware, CausaleTrasferimento)
                ImpostaValoriDiErrore(pSP25.ErroreProcedura, pSP25.DescrizioneErrore, pSP25.NumeroErroreProcedura)

            ' Ends at 3.0.1 here, unlike 3.0.2 in the other methods, so that 3.0.2 reaches the
            ' next clause.
            Case New Version(3, 0, 0) To New Version(3, 0, 1)

                Dim pSP30 As SP30 = New SP30(ConnectionTimeOut_internal)

                ' The six Da SIDs and six A SIDs follow the same Area, Sito, Building, Piano,
                ' Room, Postazione order as the signature. Mixing up the two groups in any band
                ' would swap the locations passed.
                pSP30.SPHardwareSposta300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDAreaDa, SIDSitoDa, SIDBuildingDa, SIDPianoDa, SIDRoomDa, SIDPostazioneDa, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, SIDPostazioneA, SIDHardware, CausaleTrasferimento)
                ImpostaValoriDiErrore(pSP30.ErroreProcedura, pSP30.DescrizioneErrore, pSP30.NumeroErroreProcedura)

            ' A single-value Case tests Version equality, so only a reduced version of exactly
            ' 3.0.2 matches; 3.0.3 moves on to the next clause.
            Case New Version(3, 0, 2)

                Dim pSP30 As SP30 = New SP30(ConnectionTimeOut_internal)

                ' First band that passes NoLogModifiche.
                pSP30.SPHardwareSposta302(NomeServer, NomeDataBase, SIDOrganizzazione, SIDAreaDa, SIDSitoDa, SIDBuildingDa, SIDPianoDa, SIDRoomDa, SIDPostazioneDa, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, SIDPostazioneA, SIDHardware, CausaleTrasferimento, NoLogModifiche)
                ImpostaValoriDiErrore(pSP30.ErroreProcedura, pSP30.DescrizioneErrore, pSP30.NumeroErroreProcedura)

            ' Reached only for 3.0.3 up to 3.4.x, since 3.0.0 through 3.0.2 are taken above.
            Case Is < New Version(3, 5, 0)

                Dim pSP30 As SP30 = New SP30(ConnectionTimeOut_internal)

                ' Same arguments as the 302 call, NoLogModifiche included; only the routine
                ' differs.
                pSP30.SPHardwareSposta303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDAreaDa, SIDSitoDa, SIDBuildingDa, SIDPianoDa, SIDRoomDa, SIDPostazioneDa, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, SIDPostazioneA, SIDHardware, CausaleTrasferimento, NoLogModifiche)
                ImpostaValoriDiErrore(pSP30.ErroreProcedura, pSP30.DescrizioneErrore, pSP30.NumeroErroreProcedura)

            Case Else

                ' Reached for 3.5.0 and above, with no upper bound, so a future 4.x schema also
                ' uses this helper.
                Dim pSP35 As SP35 = New SP35(ConnectionTimeOut_internal)

                ' Only band that passes SwTestaDirittiEsecuzione.
                pSP35.SPHardwareSposta350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDAreaDa, SIDSitoDa, SIDBuildingDa, SIDPianoDa, SIDRoomDa, SIDPostazioneDa, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, SIDPostazioneA, SIDHardware, CausaleTrasferimento, NoLogModifiche)
                ImpostaValoriDiErrore(pSP35.ErroreProcedura, pSP35.DescrizioneErrore, pSP35.NumeroErroreProcedura)

        End Select

    End Sub

#End Region

End Class

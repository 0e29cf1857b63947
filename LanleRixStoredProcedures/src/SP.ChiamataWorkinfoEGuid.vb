' Wraps ticket operations (adding and removing work notes, deleting a ticket's change log,
' creating tickets) by forwarding each one to a procedure object of type SP30 or SP35, chosen by
' the database schema version. Every wrapper that builds such an object first fills a per-instance
' cache of that version, reduced to Major.Minor.Build. It then creates a fresh SP30 or SP35 with
' this instance's connection timeout, runs one procedure and copies its error flag, description
' and number onto this instance through ImpostaValoriDiErrore. The ticket-creation wrappers also
' copy back the new ticket's year and number through ImpostaValoriChiamata. The two escalating
' removal routines read NumeroErroreProcedura after a first call to choose the second, so the
' outcome belongs only to the most recent call. SPAddAWorkinfoToATicket dispatches a work note by
' ticket-list kind, and the Guid properties pass through values held in Modulo_Comune.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Security.Principal

Partial Public Class SP


    ''' <summary>
    ''' Adds a work note through SP35. There is no version branch, so every schema version takes the
    ''' 3.5 procedure. TestoWorkInfo and SwPublic are passed to it as given.
    ''' </summary>
    Public Sub SPChiamataAggiungiWorkinfo_ASYNC(ByVal NomeServer As String, _
                                                ByVal NomeDataBase As String, _
                                                ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                ByVal SIDOrganizzazione As Guid, _
                                                ByVal SIDTipoChiamata As Guid, _
                                                ByVal AnnoRiferimento As Int16, _
                                                ByVal NumeroChiamata As Int32, _
                                                ByVal TestoWorkInfo As String, _
                                                ByVal SwPublic As Boolean)

        ' The schema version is read from the database at most once per instance. The first call
        ' fills both fields, and every later call reuses that value, whatever server and database
        ' it names. Nothing in this class clears the fields, so an instance keeps answering with
        ' the version it first saw. A new instance is needed to pick up another database or an
        ' upgraded schema.
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' If VersioneCompletaDatabase throws, the reduced field is still Nothing, so the next
            ' call on this instance tries the read again instead of keeping a half-filled cache.
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)

            VersioneRidottaDataBase_internal = New System.Version( _
                                                VersioneCompletaDataBase_internal.Major, _
                                                VersioneCompletaDataBase_internal.Minor, _
                                                VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneRidottaDataBase As Version = Me.VersioneRidottaDataBase_internal

        ' Every schema version reaches SP35 here, unlike the log and ticket-creation methods
        ' below, which choose SP30 for older versions. A new object is created for each call and
        ' given this instance's timeout.
        Dim O As New SP35(ConnectionTimeOut_internal)

        ' No Try block surrounds this call. If SP35 throws, ImpostaValoriDiErrore below never
        ' runs, the exception reaches the caller, and this instance keeps the error values of its
        ' previous call.
        O.SPChiamataAggiungiWorkinfo350_ASYNC(NomeServer, _
                                              NomeDataBase, _
                                              SwTestaDirittiEsecuzione, _
                                              SIDOrganizzazione, _
                                              SIDTipoChiamata, _
                                              AnnoRiferimento, _
                                              NumeroChiamata, _
                                              TestoWorkInfo, _
                                              SwPublic)

        ' Copies the error flag, description and number onto this instance, overwriting whatever
        ' the previous call left. Callers and the escalating routines that test
        ' NumeroErroreProcedura read the outcome from here. The SP35 object goes out of scope when
        ' the method ends.
        ImpostaValoriDiErrore(O.ErroreProcedura, O.DescrizioneErrore, O.NumeroErroreProcedura)

    End Sub


    ''' <summary>
    ''' This is the Mia variant of SPChiamataAggiungiWorkinfo_ASYNC, with the same parameters and
    ''' the same SP35 routing for every version.
    ''' </summary>
    Public Sub SPChiamataMiaAggiungiWorkinfo_ASYNC(ByVal NomeServer As String, _
                                                   ByVal NomeDataBase As String, _
                                                   ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                   ByVal SIDOrganizzazione As Guid, _
                                                   ByVal SIDTipoChiamata As Guid, _
                                                   ByVal AnnoRiferimento As Int16, _
                                                   ByVal NumeroChiamata As Int32, _
                                                   ByVal TestoWorkInfo As String, _
                                                   ByVal SwPublic As Boolean)

        ' These are the same two fields every wrapper in this class tests and fills. Whichever
        ' wrapper runs first on an instance decides the version that all the others then use, even
        ' one reading a different NomeDataBase.
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' NomeServer and NomeDataBase are used for the version read only when the cache is
            ' still empty. On later calls they reach the SP35 procedure alone.
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)

            VersioneRidottaDataBase_internal = New System.Version( _
                                                VersioneCompletaDataBase_internal.Major, _
                                                VersioneCompletaDataBase_internal.Minor, _
                                                VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneRidottaDataBase As Version = Me.VersioneRidottaDataBase_internal

        ' A new SP35 is built on every call, so no state from an earlier SP35 call is carried into
        ' this one. ConnectionTimeOut_internal is handed over when the object is built.
        Dim O As New SP35(ConnectionTimeOut_internal)

        ' This call differs from SPChiamataAggiungiWorkinfo_ASYNC only in the SP35 procedure it
        ' names. SwTestaDirittiEsecuzione is forwarded exactly as the caller set it.
        O.SPChiamataMiaAggiungiWorkinfo350_ASYNC(NomeServer, _
                                                 NomeDataBase, _
                                                 SwTestaDirittiEsecuzione, _
                                                 SIDOrganizzazione, _
                                                 SIDTipoChiamata, _
                                                 AnnoRiferimento, _
                                                 NumeroChiamata, _
                                                 TestoWorkInfo, _
                                                 SwPublic)

        ' After this line, this instance's ErroreProcedura, DescrizioneErrore and
        ' NumeroErroreProcedura describe this Mia call only. Anything a previous wrapper left
        ' there is gone.
        ImpostaValoriDiErrore(O.ErroreProcedura, O.DescrizioneErrore, O.NumeroErroreProcedura)

    End Sub


    ''' <summary>
    ''' Removes a work note in two steps. The first attempt runs with the execution-rights check on,
    ''' and the first attempt's error number chooses the second call. Both calls get the same
    ''' SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Data and SIDUnico. Only
    ''' SwTestaDirittiEsecuzione and the procedure change between them.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataRimuoviWorkinfo(ByVal NomeServer As String, _
                                                                ByVal NomeDataBase As String, _
                                                                ByVal SIDOrganizzazione As Guid, _
                                                                ByVal SIDTipoChiamata As Guid, _
                                                                ByVal AnnoRiferimento As Int16, _
                                                                ByVal NumeroChiamata As Int32, _
                                                                ByVal Data As Date, _
                                                                ByVal SIDUnico As Guid)

        ' The first attempt always passes True for SwTestaDirittiEsecuzione.
        ' SPChiamataRimuoviWorkinfo copies its error number onto this instance before returning,
        ' and that copy is what the If below compares with 23.
        Me.SPChiamataRimuoviWorkinfo(NomeServer, _
                                     NomeDataBase, _
                                     True, _
                                     SIDOrganizzazione, _
                                     SIDTipoChiamata, _
                                     AnnoRiferimento, _
                                     NumeroChiamata, _
                                     Data, _
                                     SIDUnico)

        ' Error number 23 from the rights-checked attempt runs the same procedure again with
        ' SwTestaDirittiEsecuzione set to False. Any other number goes on to the Mia variant,
        ' again with the check on. In both branches the second call's error values overwrite the
        ' first call's. The caller therefore only ever sees the outcome of the second call.
        If Me.NumeroErroreProcedura = 23 Then

            ' This is the retry without the rights check, with every other argument identical. As
            ' a trace, suppose the first call sets NumeroErroreProcedura to 23, so this branch
            ' runs. The retry's number, say 0, then replaces 23. No third attempt follows,
            ' whatever the retry returns.
            Me.SPChiamataRimuoviWorkinfo(NomeServer, _
                                         NomeDataBase, _
                                         False, _
                                         SIDOrganizzazione, _
                                         SIDTipoChiamata, _
                                         AnnoRiferimento, _
                                         NumeroChiamata, _
                                         Data, _
                                         SIDUnico)

        Else

            ' This branch is reached for every number other than 23, including 0. So even when the
            ' first attempt reported no error, the Mia removal still runs with the check on and
            ' the same Data and SIDUnico.
            Me.SPChiamataMiaRimuoviWorkinfo(NomeServer, _
                                            NomeDataBase, _
                                            True, _
                                            SIDOrganizzazione, _
                                            SIDTipoChiamata, _
                                            AnnoRiferimento, _
                                            NumeroChiamata, _
                                            Data, _
                                            SIDUnico)

        End If

    End Sub


    ''' <summary>
    ''' Removes one work note through SP35 for every schema version, passing
    ''' SwTestaDirittiEsecuzione through unchanged. EseguiProcessoAScalare_SPChiamataRimuoviWorkinfo
    ''' calls this first with True and, after error 23, again with False.
    ''' </summary>
    Public Sub SPChiamataRimuoviWorkinfo(ByVal NomeServer As String, _
                                         ByVal NomeDataBase As String, _
                                         ByVal SwTestaDirittiEsecuzione As Boolean, _
                                         ByVal SIDOrganizzazione As Guid, _
                                         ByVal SIDTipoChiamata As Guid, _
                                         ByVal AnnoRiferimento As Int16, _
                                         ByVal NumeroChiamata As Int32, _
                                         ByVal Data As Date, _
                                         ByVal SIDUnico As Guid)

        ' When the escalating routine calls this method a second time, the field is already set by
        ' the first call, so the retry skips the version read.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)

            VersioneRidottaDataBase_internal = New System.Version( _
                                                VersioneCompletaDataBase_internal.Major, _
                                                VersioneCompletaDataBase_internal.Minor, _
                                                VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneRidottaDataBase As Version = Me.VersioneRidottaDataBase_internal

        ' The retry after error 23 builds a second SP35 here rather than reusing the first
        ' attempt's object.
        Dim O As New SP35(ConnectionTimeOut_internal)

        ' Only the removal wrappers take Data and SIDUnico. They are forwarded unchanged alongside
        ' the ticket keys SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento and NumeroChiamata.
        O.SPChiamataRimuoviWorkinfo350(NomeServer, _
                                       NomeDataBase, _
                                       SwTestaDirittiEsecuzione, _
                                       SIDOrganizzazione, _
                                       SIDTipoChiamata, _
                                       AnnoRiferimento, _
                                       NumeroChiamata, _
                                       Data, _
                                       SIDUnico)

        ' The number copied here is the one EseguiProcessoAScalare_SPChiamataRimuoviWorkinfo
        ' compares with 23 as soon as this method returns.
        ImpostaValoriDiErrore(O.ErroreProcedura, O.DescrizioneErrore, O.NumeroErroreProcedura)

    End Sub


    ''' <summary>
    ''' This is the Mia variant of the removal, with the same parameters and SP35 routing.
    ''' EseguiProcessoAScalare_SPChiamataRimuoviWorkinfo uses it when the rights-checked first
    ''' attempt did not end with error 23.
    ''' </summary>
    Public Sub SPChiamataMiaRimuoviWorkinfo(ByVal NomeServer As String, _
                                            ByVal NomeDataBase As String, _
                                            ByVal SwTestaDirittiEsecuzione As Boolean, _
                                            ByVal SIDOrganizzazione As Guid, _
                                            ByVal SIDTipoChiamata As Guid, _
                                            ByVal AnnoRiferimento As Int16, _
                                            ByVal NumeroChiamata As Int32, _
                                            ByVal Data As Date, _
                                            ByVal SIDUnico As Guid)

        ' This is the same shared version cache. On an escalation's second step it is always
        ' already filled.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)

            VersioneRidottaDataBase_internal = New System.Version( _
                                                VersioneCompletaDataBase_internal.Major, _
                                                VersioneCompletaDataBase_internal.Minor, _
                                                VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneRidottaDataBase As Version = Me.VersioneRidottaDataBase_internal

        Dim O As New SP35(ConnectionTimeOut_internal)

        ' SP35's Mia removal handles every schema version, and no branch here tests the reduced
        ' version.
        O.SPChiamataMiaRimuoviWorkinfo350(NomeServer, _
                                          NomeDataBase, _
                                          SwTestaDirittiEsecuzione, _
                                          SIDOrganizzazione, _
                                          SIDTipoChiamata, _
                                          AnnoRiferimento, _
                                          NumeroChiamata, _
                                          Data, _
                                          SIDUnico)

        ' In the escalating routine's Else branch nothing runs after this method. These are
        ' therefore the values that routine's caller sees.
        ImpostaValoriDiErrore(O.ErroreProcedura, O.DescrizioneErrore, O.NumeroErroreProcedura)

    End Sub


    ''' <summary>
    ''' This is the ASYNC counterpart of EseguiProcessoAScalare_SPChiamataRimuoviWorkinfo, with the
    ''' same two-step order and the same test on error 23. The test reads NumeroErroreProcedura as
    ''' set by SPChiamataRimuoviWorkinfo_ASYNC just before. That call must therefore have copied its
    ''' error values before it returns.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataRimuoviWorkinfo_ASYNC(ByVal NomeServer As String, _
                                                                      ByVal NomeDataBase As String, _
                                                                      ByVal SIDOrganizzazione As Guid, _
                                                                      ByVal SIDTipoChiamata As Guid, _
                                                                      ByVal AnnoRiferimento As Int16, _
                                                                      ByVal NumeroChiamata As Int32, _
                                                                      ByVal Data As Date, _
                                                                      ByVal SIDUnico As Guid)

        ' Both attempts of this routine go through the _ASYNC wrappers. The synchronous and ASYNC
        ' escalations never mix their calls.
        Me.SPChiamataRimuoviWorkinfo_ASYNC(NomeServer, _
                                           NomeDataBase, _
                                           True, _
                                           SIDOrganizzazione, _
                                           SIDTipoChiamata, _
                                           AnnoRiferimento, _
                                           NumeroChiamata, _
                                           Data, _
                                           SIDUnico)

        ' This is the same test as in the synchronous routine. Exactly 23 retries without the
        ' rights check, and 0 or any other number falls through to the Mia ASYNC removal.
        If Me.NumeroErroreProcedura = 23 Then

            ' This retry passes False for SwTestaDirittiEsecuzione, and every other argument
            ' matches the first attempt.
            Me.SPChiamataRimuoviWorkinfo_ASYNC(NomeServer, _
                                               NomeDataBase, _
                                               False, _
                                               SIDOrganizzazione, _
                                               SIDTipoChiamata, _
                                               AnnoRiferimento, _
                                               NumeroChiamata, _
                                               Data, _
                                               SIDUnico)

        Else

            ' The Mia ASYNC removal runs with the check on again, and its error values replace the
            ' first attempt's.
            Me.SPChiamataMiaRimuoviWorkinfo_ASYNC(NomeServer, _
                                                  NomeDataBase, _
                                                  True, _
                                                  SIDOrganizzazione, _
                                                  SIDTipoChiamata, _
                                                  AnnoRiferimento, _
                                                  NumeroChiamata, _
                                                  Data, _
                                                  SIDUnico)

        End If

    End Sub


    ''' <summary>
    ''' This is the ASYNC form of SPChiamataRimuoviWorkinfo, with the same parameters and SP35
    ''' routing. The escalating ASYNC routine calls it first, and again after error 23.
    ''' </summary>
    Public Sub SPChiamataRimuoviWorkinfo_ASYNC(ByVal NomeServer As String, _
                                               ByVal NomeDataBase As String, _
                                               ByVal SwTestaDirittiEsecuzione As Boolean, _
                                               ByVal SIDOrganizzazione As Guid, _
                                               ByVal SIDTipoChiamata As Guid, _
                                               ByVal AnnoRiferimento As Int16, _
                                               ByVal NumeroChiamata As Int32, _
                                               ByVal Data As Date, _
                                               ByVal SIDUnico As Guid)

        ' This is the shared per-instance cache. When called as the escalation's retry, the read
        ' is skipped.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)

            VersioneRidottaDataBase_internal = New System.Version( _
                                                VersioneCompletaDataBase_internal.Major, _
                                                VersioneCompletaDataBase_internal.Minor, _
                                                VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneRidottaDataBase As Version = Me.VersioneRidottaDataBase_internal

        Dim O As New SP35(ConnectionTimeOut_internal)

        ' SP35's ASYNC removal runs for every schema version, since there is no branch on the
        ' reduced version.
        O.SPChiamataRimuoviWorkinfo350_ASYNC(NomeServer, _
                                             NomeDataBase, _
                                             SwTestaDirittiEsecuzione, _
                                             SIDOrganizzazione, _
                                             SIDTipoChiamata, _
                                             AnnoRiferimento, _
                                             NumeroChiamata, _
                                             Data, _
                                             SIDUnico)

        ' ImpostaValoriDiErrore is the last statement, so the error values are in place by the
        ' time control returns to the escalating routine.
        ImpostaValoriDiErrore(O.ErroreProcedura, O.DescrizioneErrore, O.NumeroErroreProcedura)

    End Sub


    ''' <summary>
    ''' This is the ASYNC form of SPChiamataMiaRimuoviWorkinfo. The escalating ASYNC routine reaches
    ''' it when the first attempt's error number is not 23.
    ''' </summary>
    Public Sub SPChiamataMiaRimuoviWorkinfo_ASYNC(ByVal NomeServer As String, _
                                                  ByVal NomeDataBase As String, _
                                                  ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                  ByVal SIDOrganizzazione As Guid, _
                                                  ByVal SIDTipoChiamata As Guid, _
                                                  ByVal AnnoRiferimento As Int16, _
                                                  ByVal NumeroChiamata As Int32, _
                                                  ByVal Data As Date, _
                                                  ByVal SIDUnico As Guid)

        ' This method reads and fills the same cache as the other wrappers, so a version read here
        ' also serves every later call on this instance.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)

            VersioneRidottaDataBase_internal = New System.Version( _
                                                VersioneCompletaDataBase_internal.Major, _
                                                VersioneCompletaDataBase_internal.Minor, _
                                                VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneRidottaDataBase As Version = Me.VersioneRidottaDataBase_internal

        Dim O As New SP35(ConnectionTimeOut_internal)

        ' The rights flag reaches SP35 as given. The escalating ASYNC routine always passes True
        ' here.
        O.SPChiamataMiaRimuoviWorkinfo350_ASYNC(NomeServer, _
                                                NomeDataBase, _
                                                SwTestaDirittiEsecuzione, _
                                                SIDOrganizzazione, _
                                                SIDTipoChiamata, _
                                                AnnoRiferimento, _
                                                NumeroChiamata, _
                                                Data, _
                                                SIDUnico)

        ' These values overwrite those left by the escalation's first attempt, so the caller sees
        ' only this call's outcome.
        ImpostaValoriDiErrore(O.ErroreProcedura, O.DescrizioneErrore, O.NumeroErroreProcedura)

    End Sub


    ''' <summary>
    ''' Deletes the change log of one ticket, choosing the procedure by schema version.
    ''' SwTestaDirittiEsecuzione and SIDTipoChiamata reach only the 3.5.0-and-later procedure. The
    ''' SP30 procedures take neither, so below 3.5.0 both arguments are ignored.
    ''' </summary>
    Public Sub SPChiamataLogModificheElimina(ByVal NomeServer As String, _
                                             ByVal NomeDataBase As String, _
                                             ByVal SwTestaDirittiEsecuzione As Boolean, _
                                             ByVal SIDOrganizzazione As Guid, _
                                             ByVal SIDTipoChiamata As Guid, _
                                             ByVal AnnoRiferimento As Int16, _
                                             ByVal NumeroChiamata As Int32)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)

            VersioneRidottaDataBase_internal = New System.Version( _
                                                VersioneCompletaDataBase_internal.Major, _
                                                VersioneCompletaDataBase_internal.Minor, _
                                                VersioneCompletaDataBase_internal.Build)
        End If

        ' The three branches below compare this local using System.Version ordering: Major first,
        ' then Minor, then Build.
        Dim VersioneRidottaDataBase As Version = Me.VersioneRidottaDataBase_internal

        ' The ranges are tested on the reduced version. 3.0.0 through 3.0.2 use the 300 procedure,
        ' anything else below 3.5.0 uses 303, and 3.5.0 or later uses SP35. For example, 3.0.2
        ' goes to 300, both 3.0.3 and 3.4.9 go to 303, and 3.5.0 goes to SP35.
        If VersioneRidottaDataBase >= New Version(3, 0, 0) AndAlso VersioneRidottaDataBase <= New Version(3, 0, 2) Then

            ' An SP30 object is built only in the branches that need it, with the same timeout an
            ' SP35 would get.
            Dim O30 As New SP30(ConnectionTimeOut_internal)

            ' The 300 procedure identifies the ticket by SIDOrganizzazione, AnnoRiferimento and
            ' NumeroChiamata alone.
            O30.SPChiamataLogModificheElimina300(NomeServer, _
                                                 NomeDataBase, _
                                                 SIDOrganizzazione, _
                                                 AnnoRiferimento, _
                                                 NumeroChiamata)

            ' The SP30 error number goes through CInt before it is stored. A numeric value outside
            ' the Integer range makes CInt throw OverflowException instead of storing a wrong
            ' number.
            ImpostaValoriDiErrore(O30.ErroreProcedura, O30.DescrizioneErrore, CInt(O30.NumeroErroreProcedura))

        ElseIf VersioneRidottaDataBase < New Version(3, 5, 0) Then

            ' A schema older than 3.0.0 fails the first test but is still below 3.5.0, so it also
            ' lands on the 303 procedure.
            Dim O30 As New SP30(ConnectionTimeOut_internal)

            ' The 303 procedure takes the same three ticket keys as the 300 procedure, so only the
            ' procedure name differs between these two branches.
            O30.SPChiamataLogModificheElimina303(NomeServer, _
                                                 NomeDataBase, _
                                                 SIDOrganizzazione, _
                                                 AnnoRiferimento, _
                                                 NumeroChiamata)

            ' The same conversion as in the 300 branch applies, so callers see an Integer error
            ' number whichever SP30 procedure ran.
            ImpostaValoriDiErrore(O30.ErroreProcedura, O30.DescrizioneErrore, CInt(O30.NumeroErroreProcedura))

        Else

            ' From 3.5.0 the procedure also takes SwTestaDirittiEsecuzione and SIDTipoChiamata,
            ' and its error number is stored without conversion.
            Dim O35 As New SP35(ConnectionTimeOut_internal)

            O35.SPChiamataLogModificheElimina350(NomeServer, _
                                                 NomeDataBase, _
                                                 SwTestaDirittiEsecuzione, _
                                                 SIDOrganizzazione, _
                                                 SIDTipoChiamata, _
                                                 AnnoRiferimento, _
                                                 NumeroChiamata)

            ImpostaValoriDiErrore(O35.ErroreProcedura, O35.DescrizioneErrore, O35.NumeroErroreProcedura)

        End If

    End Sub


    ''' <summary>
    ''' This is the ASYNC counterpart of SPChiamataLogModificheElimina, with the same version
    ''' ranges. Below 3.5.0 it calls the same SP30 procedures as that method; only the
    ''' 3.5.0-and-later branch calls an ASYNC procedure.
    ''' </summary>
    Public Sub SPChiamataLogModificheElimina_ASYNC(ByVal NomeServer As String, _
                                                   ByVal NomeDataBase As String, _
                                                   ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                   ByVal SIDOrganizzazione As Guid, _
                                                   ByVal SIDTipoChiamata As Guid, _
                                                   ByVal AnnoRiferimento As Int16, _
                                                   ByVal NumeroChiamata As Int32)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)

            VersioneRidottaDataBase_internal = New System.Version( _
                                                VersioneCompletaDataBase_internal.Major, _
                                                VersioneCompletaDataBase_internal.Minor, _
                                                VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneRidottaDataBase As Version = Me.VersioneRidottaDataBase_internal

        ' These are the same three ranges as in SPChiamataLogModificheElimina. For example, a
        ' reduced 2.9.9 fails the lower bound and 3.1.0 fails the upper one, so both go to the 303
        ' branch, while 3.0.1 goes to 300 and 3.5.0 to SP35.
        If VersioneRidottaDataBase >= New Version(3, 0, 0) AndAlso VersioneRidottaDataBase <= New Version(3, 0, 2) Then

            Dim O30 As New SP30(ConnectionTimeOut_internal)

            ' Below 3.5.0 this ASYNC method and the synchronous one make identical SP30 calls. A
            ' change to either SP30 call here has to be made in both methods to keep them alike.
            O30.SPChiamataLogModificheElimina300(NomeServer, _
                                                 NomeDataBase, _
                                                 SIDOrganizzazione, _
                                                 AnnoRiferimento, _
                                                 NumeroChiamata)

            ' This is the same CInt conversion, with the same OverflowException, as in the
            ' synchronous method.
            ImpostaValoriDiErrore(O30.ErroreProcedura, O30.DescrizioneErrore, CInt(O30.NumeroErroreProcedura))

        ElseIf VersioneRidottaDataBase < New Version(3, 5, 0) Then

            Dim O30 As New SP30(ConnectionTimeOut_internal)

            O30.SPChiamataLogModificheElimina303(NomeServer, _
                                                 NomeDataBase, _
                                                 SIDOrganizzazione, _
                                                 AnnoRiferimento, _
                                                 NumeroChiamata)

            ' The 303 branch copies its values the same way as the 300 branch.
            ImpostaValoriDiErrore(O30.ErroreProcedura, O30.DescrizioneErrore, CInt(O30.NumeroErroreProcedura))

        Else

            Dim O35 As New SP35(ConnectionTimeOut_internal)

            ' Like the synchronous 350 call, this one takes SwTestaDirittiEsecuzione and
            ' SIDTipoChiamata in addition to the three ticket keys.
            O35.SPChiamataLogModificheElimina350_ASYNC(NomeServer, _
                                                       NomeDataBase, _
                                                       SwTestaDirittiEsecuzione, _
                                                       SIDOrganizzazione, _
                                                       SIDTipoChiamata, _
                                                       AnnoRiferimento, _
                                                       NumeroChiamata)

            ' SP35's error number is passed without CInt here, matching the synchronous method's
            ' 3.5.0 branch.
            ImpostaValoriDiErrore(O35.ErroreProcedura, O35.DescrizioneErrore, O35.NumeroErroreProcedura)

        End If

    End Sub


    ''' <summary>
    ''' Creates a child ticket under the ticket given by AnnoChiamataMadre and ChiamataMadre,
    ''' passing SospensioneChiamataMadre and NoteSospensioneChiamataMadre through. The branches
    ''' cover every schema. 3.0.0 through 3.0.2 use the 300 procedure, and everything else,
    ''' anything older than 3.0.0 and 3.5.0 or later included, uses 303.
    ''' </summary>
    Public Sub SPChiamataFigliaCrea(ByVal Server As String, _
                                    ByVal DataBase As String, _
                                    ByVal Organizzazione As Guid, _
                                    ByVal Anno As Int16, _
                                    ByVal Chiamata As Int32, _
                                    ByVal AnnoChiamataMadre As Int16, _
                                    ByVal ChiamataMadre As Int32, _
                                    ByVal SospensioneChiamataMadre As Guid, _
                                    ByVal NoteSospensioneChiamataMadre As String, _
                                    ByVal Hardware As Guid, _
                                    ByVal NomeContatto As String, _
                                    ByVal TelefonoContatto As String, _
                                    ByVal EMailContatto As String, _
                                    ByVal Guasto As Guid, _
                                    ByVal NoteGuasto As String, _
                                    ByVal Flag1 As Guid, _
                                    ByVal NoteFlag1 As String, _
                                    ByVal Flag2 As Guid, _
                                    ByVal NoteFlag2 As String, _
                                    ByVal Flag3 As Guid, _
                                    ByVal NoteFlag3 As String, _
                                    ByVal Contratto As Guid, _
                                    ByVal Copertura As Guid, _
                                    ByVal Priorità As Guid, _
                                    ByVal GruppoSupporto As Guid)

        ' This method names its connection arguments Server and DataBase, but they feed the same
        ' per-instance cache as NomeServer and NomeDataBase elsewhere.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)

            VersioneRidottaDataBase_internal = New System.Version( _
                                                VersioneCompletaDataBase_internal.Major, _
                                                VersioneCompletaDataBase_internal.Minor, _
                                                VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneRidottaDataBase As Version = Me.VersioneRidottaDataBase_internal

        ' As a trace, a reduced 2.9.0 fails the lower bound and 3.5.0 fails the upper one. Both
        ' fall to the Else branch and the 303 procedure, while 3.0.0, 3.0.1 and 3.0.2 take 300.
        If VersioneRidottaDataBase >= New Version(3, 0, 0) AndAlso VersioneRidottaDataBase <= New Version(3, 0, 2) Then

            Dim Oggetto As New SP30(ConnectionTimeOut_internal)

            ' All 25 of this method's parameters are forwarded in declaration order. Unlike the
            ' hardware-ticket methods below, no detail is dropped on the oldest schemas.
            Oggetto.SPChiamataFigliaCrea300(Server, _
                                            DataBase, _
                                            Organizzazione, _
                                            Anno, _
                                            Chiamata, _
                                            AnnoChiamataMadre, _
                                            ChiamataMadre, _
                                            SospensioneChiamataMadre, _
                                            NoteSospensioneChiamataMadre, _
                                            Hardware, _
                                            NomeContatto, _
                                            TelefonoContatto, _
                                            EMailContatto, _
                                            Guasto, _
                                            NoteGuasto, _
                                            Flag1, _
                                            NoteFlag1, _
                                            Flag2, _
                                            NoteFlag2, _
                                            Flag3, _
                                            NoteFlag3, _
                                            Contratto, _
                                            Copertura, _
                                            Priorità, _
                                            GruppoSupporto)

            ' Error values are copied first, then the ticket numbers. Both come from the same SP30
            ' object after the procedure has returned.
            ImpostaValoriDiErrore(Oggetto.ErroreProcedura, Oggetto.DescrizioneErrore, CInt(Oggetto.NumeroErroreProcedura))

            ' The new ticket's year and number are copied even when the procedure reported an
            ' error, so callers should read them only after checking the error values. CShort and
            ' CInt throw OverflowException if SP30 holds a value outside the Short or Integer
            ' range.
            ImpostaValoriChiamata(CShort(Oggetto.AnnoRiferimento), CInt(Oggetto.NumeroChiamata))

        Else

            Dim Oggetto As New SP30(ConnectionTimeOut_internal)

            ' This call has the same argument list as the 300 call, and the two differ only in the
            ' procedure named.
            Oggetto.SPChiamataFigliaCrea303(Server, _
                                            DataBase, _
                                            Organizzazione, _
                                            Anno, _
                                            Chiamata, _
                                            AnnoChiamataMadre, _
                                            ChiamataMadre, _
                                            SospensioneChiamataMadre, _
                                            NoteSospensioneChiamataMadre, _
                                            Hardware, _
                                            NomeContatto, _
                                            TelefonoContatto, _
                                            EMailContatto, _
                                            Guasto, _
                                            NoteGuasto, _
                                            Flag1, _
                                            NoteFlag1, _
                                            Flag2, _
                                            NoteFlag2, _
                                            Flag3, _
                                            NoteFlag3, _
                                            Contratto, _
                                            Copertura, _
                                            Priorità, _
                                            GruppoSupporto)

            ' This is the same CInt copy of the error number as in the 300 branch.
            ImpostaValoriDiErrore(Oggetto.ErroreProcedura, Oggetto.DescrizioneErrore, CInt(Oggetto.NumeroErroreProcedura))

            ' The year and number stored on this instance are the ones read back from the SP30
            ' object, not the Anno and Chiamata passed in.
            ImpostaValoriChiamata(CShort(Oggetto.AnnoRiferimento), CInt(Oggetto.NumeroChiamata))

        End If

    End Sub


    ''' <summary>
    ''' Creates a ticket on the Hardware given, picking one of four SP30 procedures by schema
    ''' version. Every version goes to SP30 here, including 3.5.0 and later, unlike the log deletion
    ''' above.
    ''' </summary>
    Public Sub SPChiamataCreaSuHardwareMio_ASYNC(ByVal Server As String, _
                                                 ByVal DataBase As String, _
                                                 ByVal Organizzazione As Guid, _
                                                 ByVal Anno As Int16, _
                                                 ByVal Chiamata As Int32, _
                                                 ByVal Hardware As Guid, _
                                                 ByVal NomeContatto As String, _
                                                 ByVal TelefonoContatto As String, _
                                                 ByVal EMailContatto As String, _
                                                 ByVal Guasto As Guid, _
                                                 ByVal NoteGuasto As String, _
                                                 ByVal Flag1 As Guid, _
                                                 ByVal NoteFlag1 As String, _
                                                 ByVal Flag2 As Guid, _
                                                 ByVal NoteFlag2 As String, _
                                                 ByVal Flag3 As Guid, _
                                                 ByVal NoteFlag3 As String, _
                                                 ByVal Contratto As Guid, _
                                                 ByVal Copertura As Guid, _
                                                 ByVal Priorità As Guid, _
                                                 ByVal GruppoSupporto As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)

            VersioneRidottaDataBase_internal = New System.Version( _
                                                VersioneCompletaDataBase_internal.Major, _
                                                VersioneCompletaDataBase_internal.Minor, _
                                                VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneRidottaDataBase As Version = Me.VersioneRidottaDataBase_internal

        If VersioneRidottaDataBase <= New Version(3, 0, 0) Then

            Dim O30 As New SP30(ConnectionTimeOut_internal)

            ' The 300 and 301 procedures take only NoteGuasto from the fault details. Guasto,
            ' Flag1 to Flag3 with their notes, Contratto, Copertura, Priorità and GruppoSupporto
            ' are not passed, so they have no effect on schemas up to 3.0.1.
            O30.SPChiamataCreaSuHardwareMio300_ASYNC(Server, _
                                                     DataBase, _
                                                     Organizzazione, _
                                                     Anno, _
                                                     Chiamata, _
                                                     Hardware, _
                                                     NomeContatto, _
                                                     TelefonoContatto, _
                                                     EMailContatto, _
                                                     NoteGuasto)

            ' The SP30 error number is converted with CInt before being stored, as in every SP30
            ' branch of this class.
            ImpostaValoriDiErrore(O30.ErroreProcedura, O30.DescrizioneErrore, CInt(O30.NumeroErroreProcedura))

            ' The year and number read back from O30 become this instance's ticket values even if
            ' the error values just stored report a failure.
            ImpostaValoriChiamata(CShort(O30.AnnoRiferimento), CInt(O30.NumeroChiamata))

        ElseIf VersioneRidottaDataBase = New Version(3, 0, 1) Then

            ' Only a reduced version of exactly 3.0.1 reaches this branch.
            Dim O30 As New SP30(ConnectionTimeOut_internal)

            ' The arguments are identical to the 300 call, and only the procedure differs.
            O30.SPChiamataCreaSuHardwareMio301_ASYNC(Server, _
                                                     DataBase, _
                                                     Organizzazione, _
                                                     Anno, _
                                                     Chiamata, _
                                                     Hardware, _
                                                     NomeContatto, _
                                                     TelefonoContatto, _
                                                     EMailContatto, _
                                                     NoteGuasto)

            ImpostaValoriDiErrore(O30.ErroreProcedura, O30.DescrizioneErrore, CInt(O30.NumeroErroreProcedura))

            ' The new ticket's year and number are copied back the same way as in the 300 branch.
            ImpostaValoriChiamata(CShort(O30.AnnoRiferimento), CInt(O30.NumeroChiamata))

        ElseIf VersioneRidottaDataBase = New Version(3, 0, 2) Then

            ' From 3.0.2 on, the procedures take Guasto, Flag1 to Flag3 with their notes,
            ' Contratto, Copertura, Priorità and GruppoSupporto as well as NoteGuasto.
            Dim O30 As New SP30(ConnectionTimeOut_internal)

            ' All 21 of this method's parameters are forwarded, in declaration order.
            O30.SPChiamataCreaSuHardwareMio302_ASYNC(Server, _
                                                     DataBase, _
                                                     Organizzazione, _
                                                     Anno, _
                                                     Chiamata, _
                                                     Hardware, _
                                                     NomeContatto, _
                                                     TelefonoContatto, _
                                                     EMailContatto, _
                                                     Guasto, _
                                                     NoteGuasto, _
                                                     Flag1, _
                                                     NoteFlag1, _
                                                     Flag2, _
                                                     NoteFlag2, _
                                                     Flag3, _
                                                     NoteFlag3, _
                                                     Contratto, _
                                                     Copertura, _
                                                     Priorità, _
                                                     GruppoSupporto)

            ImpostaValoriDiErrore(O30.ErroreProcedura, O30.DescrizioneErrore, CInt(O30.NumeroErroreProcedura))

            ' The year goes through CShort and the number through CInt, as in the other branches.
            ImpostaValoriChiamata(CShort(O30.AnnoRiferimento), CInt(O30.NumeroChiamata))

        Else

            ' Covers 3.0.3 and every later schema, 3.5.0 and above included.
            Dim O30 As New SP30(ConnectionTimeOut_internal)

            ' The argument list is the same as the 302 call's, so from 3.0.2 onward every fault
            ' and assignment detail reaches the procedure.
            O30.SPChiamataCreaSuHardwareMio303_ASYNC(Server, _
                                                     DataBase, _
                                                     Organizzazione, _
                                                     Anno, _
                                                     Chiamata, _
                                                     Hardware, _
                                                     NomeContatto, _
                                                     TelefonoContatto, _
                                                     EMailContatto, _
                                                     Guasto, _
                                                     NoteGuasto, _
                                                     Flag1, _
                                                     NoteFlag1, _
                                                     Flag2, _
                                                     NoteFlag2, _
                                                     Flag3, _
                                                     NoteFlag3, _
                                                     Contratto, _
                                                     Copertura, _
                                                     Priorità, _
                                                     GruppoSupporto)

            ImpostaValoriDiErrore(O30.ErroreProcedura, O30.DescrizioneErrore, CInt(O30.NumeroErroreProcedura))

            ' Every branch ends here, with this instance holding the year and number reported by
            ' whichever SP30 procedure ran.
            ImpostaValoriChiamata(CShort(O30.AnnoRiferimento), CInt(O30.NumeroChiamata))

        End If

    End Sub


    ''' <summary>
    ''' Same structure as SPChiamataCreaSuHardwareMio_ASYNC, but it calls the AssistitoDaMe
    ''' procedures and splits the versions differently. The new ticket's year and number are copied
    ''' the same way, whatever the error outcome.
    ''' </summary>
    Public Sub SPChiamataCreaSuHardwareAssistitoDaMe_ASYNC(ByVal Server As String, _
                                                           ByVal DataBase As String, _
                                                           ByVal Organizzazione As Guid, _
                                                           ByVal Anno As Int16, _
                                                           ByVal Chiamata As Int32, _
                                                           ByVal Hardware As Guid, _
                                                           ByVal NomeContatto As String, _
                                                           ByVal TelefonoContatto As String, _
                                                           ByVal EMailContatto As String, _
                                                           ByVal Guasto As Guid, _
                                                           ByVal NoteGuasto As String, _
                                                           ByVal Flag1 As Guid, _
                                                           ByVal NoteFlag1 As String, _
                                                           ByVal Flag2 As Guid, _
                                                           ByVal NoteFlag2 As String, _
                                                           ByVal Flag3 As Guid, _
                                                           ByVal NoteFlag3 As String, _
                                                           ByVal Contratto As Guid, _
                                                           ByVal Copertura As Guid, _
                                                           ByVal Priorità As Guid, _
                                                           ByVal GruppoSupporto As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)

            VersioneRidottaDataBase_internal = New System.Version( _
                                                VersioneCompletaDataBase_internal.Major, _
                                                VersioneCompletaDataBase_internal.Minor, _
                                                VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneRidottaDataBase As Version = Me.VersioneRidottaDataBase_internal

        ' 3.0.1 or lower uses 301, exactly 3.0.2 uses 302, and 3.0.3 onward, 3.5.0 included, uses
        ' 303. There is no 300 branch, so 3.0.0 and anything older share the 301 procedure.
        If VersioneRidottaDataBase <= New Version(3, 0, 1) Then

            ' Reduced versions 3.0.0, 3.0.1 and anything older, such as 2.9.5, all take this
            ' branch.
            Dim O30 As New SP30(ConnectionTimeOut_internal)

            ' As in SPChiamataCreaSuHardwareMio_ASYNC, schemas up to 3.0.1 receive only
            ' NoteGuasto. Guasto, the flags and their notes, Contratto, Copertura, Priorità and
            ' GruppoSupporto are dropped.
            O30.SPChiamataCreaSuHardwareAssistitoDaMe301_ASYNC(Server, _
                                                               DataBase, _
                                                               Organizzazione, _
                                                               Anno, _
                                                               Chiamata, _
                                                               Hardware, _
                                                               NomeContatto, _
                                                               TelefonoContatto, _
                                                               EMailContatto, _
                                                               NoteGuasto)

            ' The error copy comes first here too, so callers can check it before trusting the
            ' ticket numbers that follow.
            ImpostaValoriDiErrore(O30.ErroreProcedura, O30.DescrizioneErrore, CInt(O30.NumeroErroreProcedura))

            ' The year and number are copied back from O30 whatever the error outcome.
            ImpostaValoriChiamata(CShort(O30.AnnoRiferimento), CInt(O30.NumeroChiamata))

        ElseIf VersioneRidottaDataBase = New Version(3, 0, 2) Then

            ' Only a reduced 3.0.2 matches this branch, and any full version 3.0.2.x reduces to
            ' it.
            Dim O30 As New SP30(ConnectionTimeOut_internal)

            ' All 21 parameters are forwarded, including the fault, flag and assignment details
            ' that the 301 branch drops.
            O30.SPChiamataCreaSuHardwareAssistitoDaMe302_ASYNC(Server, _
                                                               DataBase, _
                                                               Organizzazione, _
                                                               Anno, _
                                                               Chiamata, _
                                                               Hardware, _
                                                               NomeContatto, _
                                                               TelefonoContatto, _
                                                               EMailContatto, _
                                                               Guasto, _
                                                               NoteGuasto, _
                                                               Flag1, _
                                                               NoteFlag1, _
                                                               Flag2, _
                                                               NoteFlag2, _
                                                               Flag3, _
                                                               NoteFlag3, _
                                                               Contratto, _
                                                               Copertura, _
                                                               Priorità, _
                                                               GruppoSupporto)

            ' The error number is converted with CInt as in the other SP30 branches.
            ImpostaValoriDiErrore(O30.ErroreProcedura, O30.DescrizioneErrore, CInt(O30.NumeroErroreProcedura))

            ' This is the same copy of the new ticket's year and number as in the 301 branch.
            ImpostaValoriChiamata(CShort(O30.AnnoRiferimento), CInt(O30.NumeroChiamata))

        Else

            ' As a trace, reduced 3.0.3, 3.1.0 and 3.5.0 all land here, since there is no SP35
            ' path in this method.
            Dim O30 As New SP30(ConnectionTimeOut_internal)

            ' The argument list is the same as the 302 call's, and only the procedure name
            ' differs.
            O30.SPChiamataCreaSuHardwareAssistitoDaMe303_ASYNC(Server, _
                                                               DataBase, _
                                                               Organizzazione, _
                                                               Anno, _
                                                               Chiamata, _
                                                               Hardware, _
                                                               NomeContatto, _
                                                               TelefonoContatto, _
                                                               EMailContatto, _
                                                               Guasto, _
                                                               NoteGuasto, _
                                                               Flag1, _
                                                               NoteFlag1, _
                                                               Flag2, _
                                                               NoteFlag2, _
                                                               Flag3, _
                                                               NoteFlag3, _
                                                               Contratto, _
                                                               Copertura, _
                                                               Priorità, _
                                                               GruppoSupporto)

            ' The error values of this branch overwrite any left by a previous call on this
            ' instance.
            ImpostaValoriDiErrore(O30.ErroreProcedura, O30.DescrizioneErrore, CInt(O30.NumeroErroreProcedura))

            ' The ticket values set here are what callers read after this method, whichever branch
            ' ran.
            ImpostaValoriChiamata(CShort(O30.AnnoRiferimento), CInt(O30.NumeroChiamata))

        End If

    End Sub


    ''' <summary>
    ''' These read-only properties pass through the values held in Modulo_Comune, so callers of SP
    ''' can use them without referencing the module. Guid is a structure, so each read hands back a
    ''' copy, and a caller cannot change the module's value through it.
    ''' </summary>
    Public ReadOnly Property GUID_NULLO() As Guid
        Get
            ' The getter reads the module field on every call and nothing is kept on this
            ' instance, so a read always reflects Modulo_Comune's current value.
            Return Modulo_Comune.GUID_NULLO_internal
        End Get
    End Property
    ''' <summary>
    ''' Like GUID_NULLO, this property and every one after it is a single Return of the
    ''' Modulo_Comune field with the same name plus _internal. None has a setter.
    ''' </summary>
    Public ReadOnly Property GUID_SISTEMA() As Guid
        Get
            Return Modulo_Comune.GUID_SISTEMA_internal
        End Get
    End Property
    Public ReadOnly Property GUID_POSTAZIONE_SCARICO_250() As Guid
        Get
            Return Modulo_Comune.GUID_POSTAZIONE_SCARICO_250_internal
        End Get
    End Property
    Public ReadOnly Property GUID_POSTAZIONE_CARICO() As Guid
        Get
            Return Modulo_Comune.GUID_POSTAZIONE_CARICO_internal
        End Get
    End Property
    Public ReadOnly Property GUID_ROOM_USCITA() As Guid
        Get
            Return Modulo_Comune.GUID_ROOM_USCITA_internal
        End Get
    End Property
    Public ReadOnly Property GUID_ROOM_INGRESSO() As Guid
        Get
            Return Modulo_Comune.GUID_ROOM_INGRESSO_internal
        End Get
    End Property
    ''' <summary>
    ''' This property follows the same pass-through pattern, and its value comes only from
    ''' Modulo_Comune.
    ''' </summary>
    Public ReadOnly Property GUID_TIPO_WORKINFO_NON_DEFINITA() As Guid
        Get
            Return Modulo_Comune.GUID_TIPO_WORKINFO_NON_DEFINITA_internal
        End Get
    End Property
    Public ReadOnly Property GUID_SOSPENSIONE_RIAPERTURA_TICKET() As Guid
        Get
            Return Modulo_Comune.GUID_SOSPENSIONE_RIAPERTURA_TICKET_internal
        End Get
    End Property
    ''' <summary>
    ''' This property passes its value through unchanged from Modulo_Comune, like the others in this
    ''' group.
    ''' </summary>
    Public ReadOnly Property GUID_LOGIXCON() As Guid
        Get
            Return Modulo_Comune.GUID_LOGIXCON_internal
        End Get
    End Property
    Public ReadOnly Property GUID_BRARIDEX() As Guid
        Get
            Return Modulo_Comune.GUID_BRARIDEX_internal
        End Get
    End Property
    Public ReadOnly Property GUID_LOGIXWEB() As Guid
        Get
            Return Modulo_Comune.GUID_LOGIXWEB_internal
        End Get
    End Property
    Public ReadOnly Property GUID_LOGIXPORTAL() As Guid
        Get
            Return Modulo_Comune.GUID_LOGIXPORTAL_internal
        End Get
    End Property


    ''' <summary>
    ''' Adds a work note through the routine that matches the ticket list the user is working from.
    ''' Each case forwards the same ticket and note arguments. The VWListOfAllTickets case does not
    ''' forward SwTestaDirittiEsecuzione.
    ''' </summary>
    Public Sub SPAddAWorkinfoToATicket(ByVal QueryCorrente As QueryChiamateUtilizzabile, _
                                       ByVal NomeServer As String, _
                                       ByVal NomeDataBase As String, _
                                       ByVal SwTestaDirittiEsecuzione As Boolean, _
                                       ByVal SIDOrganizzazione As Guid, _
                                       ByVal SIDTipoChiamata As Guid, _
                                       ByVal AnnoRiferimento As Short, _
                                       ByVal NumeroChiamata As Integer, _
                                       ByVal TestoWorkInfo As String, _
                                       ByVal SwPublic As Boolean)
        ' QueryCorrente selects at most one routine, and each case makes a single call. None of
        ' the cases copies error values itself, so the outcome seen afterwards is whatever the
        ' chosen routine leaves on this instance. AnnoRiferimento is Short and NumeroChiamata
        ' Integer here, the same types as Int16 and Int32 elsewhere, so no conversion is needed.
        Select Case QueryCorrente
            Case QueryChiamateUtilizzabile.VWListOfAllTickets
                ' This is the only one of the fourteen cases that calls a routine whose name
                ' begins EseguiProcessoAScalare_. It forwards eight arguments rather than nine, so
                ' the rights flag it uses is decided inside that routine, not by the caller.
                Me.EseguiProcessoAScalare_SPChiamataAggiungiWorkinfo_ASYNC(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)

            Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMyGroups
                ' From this case on, all nine arguments are forwarded unchanged,
                ' SwTestaDirittiEsecuzione included.
                Me.SPAddAWorkinfoToATicketAssignedToMyGroups(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)

            Case QueryChiamateUtilizzabile.VWListOfTicketsAssignedToMe
                ' This case makes the same nine-argument call to its own routine.
                Me.SPAddAWorkinfoToATicketAssignedToMe(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)

            Case QueryChiamateUtilizzabile.VWListOfTicketsCreatedByMe
                Me.SPAddAWorkinfoToATicketCreatedByMe(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)

            Case QueryChiamateUtilizzabile.VWListOfTicketsWhereWelteRiaTheContact
                ' The enum member and routine names are used exactly as declared, and the
                ' arguments are the same nine as in the other cases.
                Me.SPAddAWorkinfoToATicketWhereWelteRiaTheContact(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)

            Case QueryChiamateUtilizzabile.VWListOfTicketsSharedWithMe
                Me.SPAddAWorkinfoToATicketSharedWithMe(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)

            Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesImConnectedWith
                ' The two enterprise-service lists each have their own routine, and both receive
                ' identical arguments.
                Me.SPAddAWorkinfoToATicketOnAnEnterpriseServiceImConnectedWith(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)

            Case QueryChiamateUtilizzabile.VWListOfTicketsOnEnterpriseServicesIOwn
                Me.SPAddAWorkinfoToATicketOnAnEnterpriseServiceIOwn(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)

            Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIAssist
                ' The workstation lists split into an IAssist routine and an IOwn routine with the
                ' same arguments.
                Me.SPAddAWorkinfoToATicketOnAWorkstationIAssist(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)

            Case QueryChiamateUtilizzabile.VWListOfTicketsOnWorkstationsIOwn
                Me.SPAddAWorkinfoToATicketOnAWorkstationIOwn(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)

            Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIAssist
                ' The hardware-object lists follow the same IAssist and IOwn pairing.
                Me.SPAddAWorkinfoToATicketOnAnHardwareObjectIAssist(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)

            Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsIOwn
                Me.SPAddAWorkinfoToATicketOnAnHardwareObjectIOwn(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)

            Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist
                ' Hardware objects inside workstations form the last pair of cases, each with its
                ' own routine and the same nine arguments.
                Me.SPAddAWorkinfoToATicketOnAnHardwareObjectInAWorkstationIAssist(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)

            Case QueryChiamateUtilizzabile.VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn
                ' This is the last named case. The Case Else below catches any
                ' QueryChiamateUtilizzabile value not listed above.
                Me.SPAddAWorkinfoToATicketOnAnHardwareObjectInAWorkstationIOwn(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)

            ' Any other QueryCorrente does nothing. No procedure runs and ImpostaValoriDiErrore is
            ' not called, so the error values still describe the previous call on this instance,
            ' not this one.
            Case Else

        End Select
    End Sub


End Class

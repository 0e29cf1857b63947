' Wraps the stored-procedure operations that change a call's external support data, cancel it,
' restore it and approve it, each in a synchronous and an _ASYNC form, by forwarding every
' argument to the matching method of a newly built SP35 object. Each EseguiProcessoAScalare_
' method runs two passes in sequence: first the plain wrapper with SwTestaDirittiEsecuzione True,
' then, depending on whether NumeroErroreProcedura is 23, either the plain wrapper again or its
' Mia counterpart, both with False. Every wrapper first makes sure the instance-level
' VersioneRidottaDataBase_internal is filled, reading the database version once and caching it,
' and afterwards hands SP35's error state to ImpostaValoriDiErrore. The external-support wrappers
' also pass the call's year and number to ImpostaValoriChiamata, which the cancel, restore and
' approve wrappers do not do.
Option Explicit On

Partial Public Class SP

#Region " StoredProcedures "

#Region " SPChiamataModificaSupportoEsterno "
    ''' <summary>
    ''' Runs the synchronous external-support change as two sequential passes over the same
    ''' arguments. Both passes always happen, so SP35 is invoked twice for each call of this method.
    ''' Whichever inner wrapper runs second also calls ImpostaValoriDiErrore and
    ''' ImpostaValoriChiamata last, so what a caller reads after this method returns comes from that
    ''' second pass.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataModificaSupportoEsterno(ByVal NomeServer As String, _
                                                ByVal NomeDataBase As String, _
                                                ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                ByVal SIDOrganizzazione As System.Guid, _
                                                ByVal SIDTipoChiamata As System.Guid, _
                                                ByVal AnnoRiferimento As Short, _
                                                ByVal NumeroChiamata As Integer, _
                                                ByVal SIDFornitoreSupporto As System.Guid, _
                                                ByVal SIDContratto As System.Guid, _
                                                ByVal SIDCopertura As System.Guid, _
                                                ByVal SIDPriorità As System.Guid, _
                                                ByVal CodiceChiamataEsterna As String, _
                                                ByVal DataScadenzaAttività As Date, _
                                                ByVal PercentualeCompletamento As Byte, _
                                                ByVal TestoWorkinfo As String, _
                                                ByVal SwPublic As Boolean)

        ' First pass, with the rights-test flag passed as True. The wrapper returns nothing, so
        ' its outcome can only be judged from the state it leaves behind, which the next line
        ' reads through NumeroErroreProcedura.
        SPChiamataModificaSupportoEsterno(NomeServer, NomeDataBase, _
                                  True, SIDOrganizzazione, _
                                  SIDTipoChiamata, AnnoRiferimento, _
                                  NumeroChiamata, SIDFornitoreSupporto, _
                                  SIDContratto, SIDCopertura, _
                                  SIDPriorità, CodiceChiamataEsterna, _
                                  DataScadenzaAttività, PercentualeCompletamento, TestoWorkinfo, SwPublic)

        ' Only the exact value 23 sends the retry to the same wrapper. Every other value goes to
        ' the Mia wrapper instead, so exactly one of the two second passes runs and the flag is
        ' False in both branches.
        If (NumeroErroreProcedura = 23) Then '23=permission denied
            'con l'utente non windows
            SPChiamataModificaSupportoEsterno(NomeServer, NomeDataBase, _
                                  False, SIDOrganizzazione, _
                                  SIDTipoChiamata, AnnoRiferimento, _
                                  NumeroChiamata, SIDFornitoreSupporto, _
                                  SIDContratto, SIDCopertura, _
                                  SIDPriorità, CodiceChiamataEsterna, _
                                  DataScadenzaAttività, PercentualeCompletamento, TestoWorkinfo, SwPublic)
        Else
            'indipendentemente dal fatto se va bene o no, la mia passerà il controllo al windows authentication
            SPChiamataMiaModificaSupportoEsterno(NomeServer, NomeDataBase, _
                                                                  False, SIDOrganizzazione, _
                                                                  SIDTipoChiamata, AnnoRiferimento, _
                                                                  NumeroChiamata, SIDFornitoreSupporto, _
                                                                  SIDContratto, SIDCopertura, _
                                                                  SIDPriorità, CodiceChiamataEsterna, _
                                                                  DataScadenzaAttività, PercentualeCompletamento, TestoWorkinfo, SwPublic)
        End If

    End Sub
    ''' <summary>
    ''' Resolves the database version if needed, then delegates the external-support change to SP35
    ''' and mirrors its outcome onto this object. Nothing is returned: results reach the caller only
    ''' through the error values and the call year and number handed over at the end.
    ''' </summary>
    Public Sub SPChiamataModificaSupportoEsterno(ByVal NomeServer As String, _
                                                    ByVal NomeDataBase As String, _
                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                    ByVal SIDOrganizzazione As System.Guid, _
                                                    ByVal SIDTipoChiamata As System.Guid, _
                                                    ByVal AnnoRiferimento As Short, _
                                                    ByVal NumeroChiamata As Integer, _
                                                    ByVal SIDFornitoreSupporto As System.Guid, _
                                                    ByVal SIDContratto As System.Guid, _
                                                    ByVal SIDCopertura As System.Guid, _
                                                    ByVal SIDPriorità As System.Guid, _
                                                    ByVal CodiceChiamataEsterna As String, _
                                                    ByVal DataScadenzaAttività As Date, _
                                                    ByVal PercentualeCompletamento As Byte, _
                                                    ByVal TestoWorkinfo As String, _
                                                    ByVal SwPublic As Boolean)

        ' Lazy initialisation. The version is read from the server only while the reduced version
        ' is still Nothing. After that it stays on the instance, so later calls reuse the first
        ' value, even calls with a different NomeServer or NomeDataBase.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            ' VersioneCompletaDatabase must return a Version object. If it returned Nothing, the
            ' next line would throw a NullReferenceException when it reads Major.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The Select has only a Case Else branch, so every database version, whatever its value,
        ' takes the SP35 path. The cached version is not compared against anything here.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' A new SP35 is created on every call, using the instance's connection timeout. No
                ' SP35 state carries over between calls except what the lines below copy back.
                Dim myVersione350 As New SP35(ConnectionTimeOut_internal)
                ' All sixteen arguments are passed through unchanged and in the same order,
                ' including the rights-test flag chosen by the caller.
                myVersione350.SPChiamataModificaSupportoEsterno350(NomeServer, NomeDataBase, _
                                                     SwTestaDirittiEsecuzione, SIDOrganizzazione, _
                                                     SIDTipoChiamata, AnnoRiferimento, _
                                                     NumeroChiamata, SIDFornitoreSupporto, _
                                                     SIDContratto, SIDCopertura, _
                                                     SIDPriorità, CodiceChiamataEsterna, _
                                                     DataScadenzaAttività, PercentualeCompletamento, TestoWorkinfo, SwPublic)
                ' Hands SP35's error flag, description and number to ImpostaValoriDiErrore. This
                ' is the only point in the wrapper where the error outcome leaves SP35, and the
                ' dispatcher reads NumeroErroreProcedura right after this wrapper returns.
                ImpostaValoriDiErrore(myVersione350.ErroreProcedura, myVersione350.DescrizioneErrore, myVersione350.NumeroErroreProcedura)
                ' Year and call number are read from SP35 after execution rather than reused from
                ' the arguments, so whatever SP35 holds at that point is what gets handed over.
                ImpostaValoriChiamata(myVersione350.AnnoRiferimento, myVersione350.NumeroChiamata)
        End Select

    End Sub
    ''' <summary>
    ''' Same shape as SPChiamataModificaSupportoEsterno, but it forwards to SP35's Mia method. The
    ''' synchronous dispatcher reaches it after every first pass that did not end with error 23,
    ''' always with the flag False.
    ''' </summary>
    Public Sub SPChiamataMiaModificaSupportoEsterno(ByVal NomeServer As String, _
                                              ByVal NomeDataBase As String, _
                                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                                              ByVal SIDOrganizzazione As System.Guid, _
                                              ByVal SIDTipoChiamata As System.Guid, _
                                              ByVal AnnoRiferimento As Short, _
                                              ByVal NumeroChiamata As Integer, _
                                              ByVal SIDFornitoreSupporto As System.Guid, _
                                              ByVal SIDContratto As System.Guid, _
                                              ByVal SIDCopertura As System.Guid, _
                                              ByVal SIDPriorità As System.Guid, _
                                              ByVal CodiceChiamataEsterna As String, _
                                              ByVal DataScadenzaAttività As Date, _
                                              ByVal PercentualeCompletamento As Byte, _
                                              ByVal TestoWorkinfo As String, _
                                              ByVal SwPublic As Boolean)

        ' Shares the cached version field with all the other wrappers in the class. Whichever
        ' wrapper runs first on an instance is the one that queries the server.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            ' Runs only when the cache is empty. A Nothing result here would fail on the Major
            ' access in the next line.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Only Case Else exists, so the version value never changes which method is called.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' Fresh SP35 per call with the shared connection timeout. Nothing from an earlier
                ' SP35 instance is reused.
                Dim myVersione350 As New SP35(ConnectionTimeOut_internal)
                ' Calls SP35's Mia variant with the same sixteen arguments in the same order as
                ' the non-Mia wrapper.
                myVersione350.SPChiamataMiaModificaSupportoEsterno350(NomeServer, NomeDataBase, _
                                                              SwTestaDirittiEsecuzione, SIDOrganizzazione, _
                                                              SIDTipoChiamata, AnnoRiferimento, _
                                                              NumeroChiamata, SIDFornitoreSupporto, _
                                                              SIDContratto, SIDCopertura, _
                                                              SIDPriorità, CodiceChiamataEsterna, _
                                                              DataScadenzaAttività, PercentualeCompletamento, TestoWorkinfo, SwPublic)

                ' Passes the Mia run's error flag, description and number to
                ' ImpostaValoriDiErrore, after the first pass of the dispatcher has already done
                ' the same with its own values.
                ImpostaValoriDiErrore(myVersione350.ErroreProcedura, _
                                          myVersione350.DescrizioneErrore, _
                                          myVersione350.NumeroErroreProcedura)
                ' As in the non-Mia wrapper, the call year and number are taken from SP35 after
                ' the call, not from the arguments.
                ImpostaValoriChiamata(myVersione350.AnnoRiferimento, myVersione350.NumeroChiamata)
        End Select

    End Sub
#End Region 'SPChiamataModificaSupportoEsterno

#Region " SPChiamataModificaSupportoEsterno_ASYNC "
    ''' <summary>
    ''' Asynchronous counterpart of the external-support dispatcher. It uses the same two-pass rule,
    ''' but every pass goes through the _ASYNC wrappers. The check on error 23 runs as soon as the
    ''' first _ASYNC wrapper returns, so it sees whatever NumeroErroreProcedura holds at that
    ''' moment.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataModificaSupportoEsterno_ASYNC(ByVal NomeServer As String, _
                                                    ByVal NomeDataBase As String, _
                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                    ByVal SIDOrganizzazione As System.Guid, _
                                                    ByVal SIDTipoChiamata As System.Guid, _
                                                    ByVal AnnoRiferimento As Short, _
                                                    ByVal NumeroChiamata As Integer, _
                                                    ByVal SIDFornitoreSupporto As System.Guid, _
                                                    ByVal SIDContratto As System.Guid, _
                                                    ByVal SIDCopertura As System.Guid, _
                                                    ByVal SIDPriorità As System.Guid, _
                                                    ByVal CodiceChiamataEsterna As String, _
                                                    ByVal DataScadenzaAttività As Date, _
                                                    ByVal PercentualeCompletamento As Byte, _
                                                    ByVal TestoWorkinfo As String, _
                                                    ByVal SwPublic As Boolean)

        ' First pass through the _ASYNC wrapper, with the rights-test flag True.
        SPChiamataModificaSupportoEsterno_ASYNC(NomeServer, NomeDataBase, _
                                  True, SIDOrganizzazione, _
                                  SIDTipoChiamata, AnnoRiferimento, _
                                  NumeroChiamata, SIDFornitoreSupporto, _
                                  SIDContratto, SIDCopertura, _
                                  SIDPriorità, CodiceChiamataEsterna, _
                                  DataScadenzaAttività, PercentualeCompletamento, TestoWorkinfo, SwPublic)

        ' Error 23 retries the same _ASYNC wrapper with False. Any other value moves on to the Mia
        ' _ASYNC wrapper, also with False.
        If (NumeroErroreProcedura = 23) Then '23=permission denied
            'con l'utente non windows
            SPChiamataModificaSupportoEsterno_ASYNC(NomeServer, NomeDataBase, _
                                  False, SIDOrganizzazione, _
                                  SIDTipoChiamata, AnnoRiferimento, _
                                  NumeroChiamata, SIDFornitoreSupporto, _
                                  SIDContratto, SIDCopertura, _
                                  SIDPriorità, CodiceChiamataEsterna, _
                                  DataScadenzaAttività, PercentualeCompletamento, TestoWorkinfo, SwPublic)
        Else
            'indipendentemente dal fatto se va bene o no, la mia passerà il controllo al windows authentication
            SPChiamataMiaModificaSupportoEsterno_ASYNC(NomeServer, NomeDataBase, _
                                                                  False, SIDOrganizzazione, _
                                                                  SIDTipoChiamata, AnnoRiferimento, _
                                                                  NumeroChiamata, SIDFornitoreSupporto, _
                                                                  SIDContratto, SIDCopertura, _
                                                                  SIDPriorità, CodiceChiamataEsterna, _
                                                                  DataScadenzaAttività, PercentualeCompletamento, TestoWorkinfo, SwPublic)
        End If

    End Sub
    ''' <summary>
    ''' Mirrors SPChiamataModificaSupportoEsterno step for step, but calls SP35's _ASYNC method. The
    ''' version lookup, the per-call SP35 and the copying of error and call values are identical.
    ''' </summary>
    Public Sub SPChiamataModificaSupportoEsterno_ASYNC(ByVal NomeServer As String, _
                                                    ByVal NomeDataBase As String, _
                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                    ByVal SIDOrganizzazione As System.Guid, _
                                                    ByVal SIDTipoChiamata As System.Guid, _
                                                    ByVal AnnoRiferimento As Short, _
                                                    ByVal NumeroChiamata As Integer, _
                                                    ByVal SIDFornitoreSupporto As System.Guid, _
                                                    ByVal SIDContratto As System.Guid, _
                                                    ByVal SIDCopertura As System.Guid, _
                                                    ByVal SIDPriorità As System.Guid, _
                                                    ByVal CodiceChiamataEsterna As String, _
                                                    ByVal DataScadenzaAttività As Date, _
                                                    ByVal PercentualeCompletamento As Byte, _
                                                    ByVal TestoWorkinfo As String, _
                                                    ByVal SwPublic As Boolean)

        ' Same lazily filled cache as the synchronous wrappers, so mixing synchronous and _ASYNC
        ' calls on one instance still queries the version at most once, as long as the query
        ' succeeds.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            ' Queries the full version only when no reduced version has been stored yet. The
            ' result must not be Nothing.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Every version falls into Case Else, which is the only branch.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' New SP35 for this call only, built with the instance's connection timeout.
                Dim myVersione350 As New SP35(ConnectionTimeOut_internal)
                ' Forwards every argument unchanged to SP35's _ASYNC external-support method.
                myVersione350.SPChiamataModificaSupportoEsterno350_ASYNC(NomeServer, NomeDataBase, _
                                                     SwTestaDirittiEsecuzione, SIDOrganizzazione, _
                                                     SIDTipoChiamata, AnnoRiferimento, _
                                                     NumeroChiamata, SIDFornitoreSupporto, _
                                                     SIDContratto, SIDCopertura, _
                                                     SIDPriorità, CodiceChiamataEsterna, _
                                                     DataScadenzaAttività, PercentualeCompletamento, TestoWorkinfo, SwPublic)
                ' Error values are read from SP35 immediately after the _ASYNC method returns and
                ' handed to ImpostaValoriDiErrore.
                ImpostaValoriDiErrore(myVersione350.ErroreProcedura, myVersione350.DescrizioneErrore, myVersione350.NumeroErroreProcedura)
                ' Call year and number are taken from SP35 at the same moment and handed to
                ' ImpostaValoriChiamata.
                ImpostaValoriChiamata(myVersione350.AnnoRiferimento, myVersione350.NumeroChiamata)
        End Select

    End Sub
    ''' <summary>
    ''' Mia form of the _ASYNC external-support wrapper. The asynchronous dispatcher calls it after
    ''' any first pass that did not end with error 23.
    ''' </summary>
    Public Sub SPChiamataMiaModificaSupportoEsterno_ASYNC(ByVal NomeServer As String, _
                                              ByVal NomeDataBase As String, _
                                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                                              ByVal SIDOrganizzazione As System.Guid, _
                                              ByVal SIDTipoChiamata As System.Guid, _
                                              ByVal AnnoRiferimento As Short, _
                                              ByVal NumeroChiamata As Integer, _
                                              ByVal SIDFornitoreSupporto As System.Guid, _
                                              ByVal SIDContratto As System.Guid, _
                                              ByVal SIDCopertura As System.Guid, _
                                              ByVal SIDPriorità As System.Guid, _
                                              ByVal CodiceChiamataEsterna As String, _
                                              ByVal DataScadenzaAttività As Date, _
                                              ByVal PercentualeCompletamento As Byte, _
                                              ByVal TestoWorkinfo As String, _
                                              ByVal SwPublic As Boolean)

        ' Skips the server query whenever an earlier call on this instance already cached the
        ' reduced version.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            ' Reads the full database version once. Its Major, Minor and Build are needed on the
            ' next line.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The single Case Else sends every version to the SP35 path.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' Fresh SP35 with the shared connection timeout, discarded when the wrapper ends.
                Dim myVersione350 As New SP35(ConnectionTimeOut_internal)
                ' Calls SP35's Mia _ASYNC method with the sixteen arguments unchanged.
                myVersione350.SPChiamataMiaModificaSupportoEsterno350_ASYNC(NomeServer, NomeDataBase, _
                                                              SwTestaDirittiEsecuzione, SIDOrganizzazione, _
                                                              SIDTipoChiamata, AnnoRiferimento, _
                                                              NumeroChiamata, SIDFornitoreSupporto, _
                                                              SIDContratto, SIDCopertura, _
                                                              SIDPriorità, CodiceChiamataEsterna, _
                                                              DataScadenzaAttività, PercentualeCompletamento, TestoWorkinfo, SwPublic)

                ' Hands the Mia _ASYNC run's error state to ImpostaValoriDiErrore.
                ImpostaValoriDiErrore(myVersione350.ErroreProcedura, _
                                          myVersione350.DescrizioneErrore, _
                                          myVersione350.NumeroErroreProcedura)
                ' Call year and number come from SP35 after the call, as in the other
                ' external-support wrappers.
                ImpostaValoriChiamata(myVersione350.AnnoRiferimento, myVersione350.NumeroChiamata)
        End Select

    End Sub
#End Region 'SPChiamataModificaSupportoEsterno_ASYNC

#Region " SPChiamataAnnulla "
    ''' <summary>
    ''' Cancel dispatcher, with the same two-pass rule as the external-support one.
    ''' SwIgnoraScadenzaTempo and the work-info text go unchanged to both passes. Unlike the
    ''' external-support dispatchers, the cancel wrappers hand only error values back, so no call
    ''' year or number changes on this object.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataAnnulla(ByVal NomeServer As String, _
                                                  ByVal NomeDataBase As String, _
                                                  ByVal SIDOrganizzazione As System.Guid, _
                                                  ByVal SIDTipoChiamata As System.Guid, _
                                                  ByVal AnnoRiferimento As Short, _
                                                  ByVal NumeroChiamata As Integer, _
                                                  ByVal SwIgnoraScadenzaTempo As Boolean, _
                                                  ByVal TestoWorkinfo As String, _
                                                  ByVal SwPublic As Boolean)

        'prima chiamo con l'utente windows
        SPChiamataAnnulla(NomeServer, NomeDataBase, True, _
                             SIDOrganizzazione, _
                             SIDTipoChiamata, AnnoRiferimento, _
                             NumeroChiamata, SwIgnoraScadenzaTempo, _
                             TestoWorkinfo, SwPublic)

        ' Only error 23 repeats the plain cancel wrapper with False. Every other value, whatever
        ' the first pass did, continues with the Mia cancel wrapper.
        If (NumeroErroreProcedura = 23) Then '23=permission denied
            'con l'utente non windows
            SPChiamataAnnulla(NomeServer, NomeDataBase, _
                                  False, SIDOrganizzazione, _
                                  SIDTipoChiamata, AnnoRiferimento, _
                                  NumeroChiamata, SwIgnoraScadenzaTempo, _
                                  TestoWorkinfo, SwPublic)
        Else
            'indipendentemente dal fatto se va bene o no, la mia passerà il controllo al windows authentication
            SPChiamataMiaAnnulla(NomeServer, NomeDataBase, _
                                     False, SIDOrganizzazione, _
                                     SIDTipoChiamata, AnnoRiferimento, _
                                     NumeroChiamata, SwIgnoraScadenzaTempo, _
                                     TestoWorkinfo, SwPublic)
        End If

    End Sub
    ''' <summary>
    ''' Cancels a call through SP35 after making sure the database version is cached. The result
    ''' reaches the caller only through the error values passed to ImpostaValoriDiErrore.
    ''' </summary>
    Public Sub SPChiamataAnnulla(ByVal NomeServer As String, _
                                  ByVal NomeDataBase As String, _
                                  ByVal SwTestaDirittiEsecuzione As Boolean, _
                                  ByVal SIDOrganizzazione As System.Guid, _
                                  ByVal SIDTipoChiamata As System.Guid, _
                                  ByVal AnnoRiferimento As Short, _
                                  ByVal NumeroChiamata As Integer, _
                                  ByVal SwIgnoraScadenzaTempo As Boolean, _
                                  ByVal TestoWorkinfo As String, _
                                  ByVal SwPublic As Boolean)

        ' Reads the version only on first use per instance. The cache is not tied to the server or
        ' database names passed in.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            ' The full version must not be Nothing, since Major is read from it on the next line.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' With only Case Else, the reduced version does not influence which SP35 method runs.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' A new SP35 is built per call, so no earlier error state can leak into this one
                ' through SP35.
                Dim myVersione350 As New SP35(ConnectionTimeOut_internal)
                ' Passes all ten arguments unchanged, including SwIgnoraScadenzaTempo, to SP35's
                ' cancel method.
                myVersione350.SPChiamataAnnulla350(NomeServer, NomeDataBase, _
                                              SwTestaDirittiEsecuzione, SIDOrganizzazione, _
                                              SIDTipoChiamata, AnnoRiferimento, _
                                              NumeroChiamata, SwIgnoraScadenzaTempo, _
                                              TestoWorkinfo, SwPublic)

                ' Only error values are handed over here. Unlike the external-support wrappers,
                ' this wrapper does not call ImpostaValoriChiamata.
                ImpostaValoriDiErrore(myVersione350.ErroreProcedura, _
                                          myVersione350.DescrizioneErrore, _
                                          myVersione350.NumeroErroreProcedura)
        End Select

    End Sub
    ''' <summary>
    ''' Mia form of the cancel wrapper. The synchronous cancel dispatcher reaches it for every
    ''' first-pass result except error 23, always with the flag False.
    ''' </summary>
    Public Sub SPChiamataMiaAnnulla(ByVal NomeServer As String, _
                              ByVal NomeDataBase As String, _
                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                              ByVal SIDOrganizzazione As System.Guid, _
                              ByVal SIDTipoChiamata As System.Guid, _
                              ByVal AnnoRiferimento As Short, _
                              ByVal NumeroChiamata As Integer, _
                              ByVal SwIgnoraScadenzaTempo As Boolean, _
                              ByVal TestoWorkinfo As String, _
                              ByVal SwPublic As Boolean)

        ' Shared version cache. A cancel run through this wrapper queries the server only if no
        ' other wrapper on this instance has done so yet.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            ' Runs once per instance at most, as long as a valid version is returned.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Case Else is the only branch, so every version takes the SP35 path.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' New SP35 per call, using the instance's connection timeout.
                Dim myVersione350 As New SP35(ConnectionTimeOut_internal)
                ' Forwards the ten cancel arguments to SP35's Mia cancel method in their original
                ' order.
                myVersione350.SPChiamataMiaAnnulla350(NomeServer, NomeDataBase, _
                                                       SwTestaDirittiEsecuzione, SIDOrganizzazione, _
                                                       SIDTipoChiamata, AnnoRiferimento, _
                                                       NumeroChiamata, SwIgnoraScadenzaTempo, _
                                                       TestoWorkinfo, SwPublic)

                ' Hands the Mia cancel run's error state to ImpostaValoriDiErrore. No call values
                ' are copied.
                ImpostaValoriDiErrore(myVersione350.ErroreProcedura, _
                                          myVersione350.DescrizioneErrore, _
                                          myVersione350.NumeroErroreProcedura)
        End Select

    End Sub
#End Region 'SPChiamataAnnulla

#Region " SPChiamataAnnulla_ASYNC "
    ''' <summary>
    ''' Asynchronous cancel dispatcher. It goes through the _ASYNC cancel wrappers but keeps the
    ''' same order: first True, then either a retry with False on error 23 or the Mia _ASYNC wrapper
    ''' with False otherwise.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataAnnulla_ASYNC(ByVal NomeServer As String, _
                                                  ByVal NomeDataBase As String, _
                                                  ByVal SIDOrganizzazione As System.Guid, _
                                                  ByVal SIDTipoChiamata As System.Guid, _
                                                  ByVal AnnoRiferimento As Short, _
                                                  ByVal NumeroChiamata As Integer, _
                                                  ByVal SwIgnoraScadenzaTempo As Boolean, _
                                                  ByVal TestoWorkinfo As String, _
                                                  ByVal SwPublic As Boolean)

        'prima chiamo con l'utente windows
        SPChiamataAnnulla_ASYNC(NomeServer, NomeDataBase, True, _
                             SIDOrganizzazione, _
                             SIDTipoChiamata, AnnoRiferimento, _
                             NumeroChiamata, SwIgnoraScadenzaTempo, _
                             TestoWorkinfo, SwPublic)

        ' Only the value 23 leads to the retry. Any other error number, or none, leads to the Mia
        ' _ASYNC cancel.
        If (NumeroErroreProcedura = 23) Then '23=permission denied
            'con l'utente non windows
            SPChiamataAnnulla_ASYNC(NomeServer, NomeDataBase, _
                                  False, SIDOrganizzazione, _
                                  SIDTipoChiamata, AnnoRiferimento, _
                                  NumeroChiamata, SwIgnoraScadenzaTempo, _
                                  TestoWorkinfo, SwPublic)
        Else
            'indipendentemente dal fatto se va bene o no, la mia passerà il controllo al windows authentication
            SPChiamataMiaAnnulla_ASYNC(NomeServer, NomeDataBase, _
                                     False, SIDOrganizzazione, _
                                     SIDTipoChiamata, AnnoRiferimento, _
                                     NumeroChiamata, SwIgnoraScadenzaTempo, _
                                     TestoWorkinfo, SwPublic)
        End If

    End Sub
    ''' <summary>
    ''' _ASYNC cancel wrapper. It has the same structure as SPChiamataAnnulla, but it calls SP35's
    ''' _ASYNC method and hands back only the error values.
    ''' </summary>
    Public Sub SPChiamataAnnulla_ASYNC(ByVal NomeServer As String, _
                                  ByVal NomeDataBase As String, _
                                  ByVal SwTestaDirittiEsecuzione As Boolean, _
                                  ByVal SIDOrganizzazione As System.Guid, _
                                  ByVal SIDTipoChiamata As System.Guid, _
                                  ByVal AnnoRiferimento As Short, _
                                  ByVal NumeroChiamata As Integer, _
                                  ByVal SwIgnoraScadenzaTempo As Boolean, _
                                  ByVal TestoWorkinfo As String, _
                                  ByVal SwPublic As Boolean)

        ' Cached once per instance and shared with the synchronous wrappers.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            ' Full version read from the server. A Nothing result would fail on the Major access
            ' below.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Only Case Else, so the version never changes which method is used.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' SP35 instance scoped to this single call.
                Dim myVersione350 As New SP35(ConnectionTimeOut_internal)
                ' Passes the ten cancel arguments unchanged to SP35's _ASYNC cancel method.
                myVersione350.SPChiamataAnnulla350_ASYNC(NomeServer, NomeDataBase, _
                                              SwTestaDirittiEsecuzione, SIDOrganizzazione, _
                                              SIDTipoChiamata, AnnoRiferimento, _
                                              NumeroChiamata, SwIgnoraScadenzaTempo, _
                                              TestoWorkinfo, SwPublic)

                ' Error flag, description and number are read from SP35 right after the _ASYNC
                ' method returns and handed to ImpostaValoriDiErrore.
                ImpostaValoriDiErrore(myVersione350.ErroreProcedura, myVersione350.DescrizioneErrore, myVersione350.NumeroErroreProcedura)
        End Select

    End Sub
    ''' <summary>
    ''' Mia _ASYNC cancel wrapper, called by the asynchronous cancel dispatcher for every first-pass
    ''' result other than 23.
    ''' </summary>
    Public Sub SPChiamataMiaAnnulla_ASYNC(ByVal NomeServer As String, _
                              ByVal NomeDataBase As String, _
                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                              ByVal SIDOrganizzazione As System.Guid, _
                              ByVal SIDTipoChiamata As System.Guid, _
                              ByVal AnnoRiferimento As Short, _
                              ByVal NumeroChiamata As Integer, _
                              ByVal SwIgnoraScadenzaTempo As Boolean, _
                              ByVal TestoWorkinfo As String, _
                              ByVal SwPublic As Boolean)

        ' Skips the version query when the instance already holds a reduced version.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            ' Version lookup on first use only. Its result must be a real Version object.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Single Case Else, so every version takes the SP35 path.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' New SP35 with the instance's connection timeout for this call only.
                Dim myVersione350 As New SP35(ConnectionTimeOut_internal)
                ' Calls SP35's Mia _ASYNC cancel method with the same ten arguments.
                myVersione350.SPChiamataMiaAnnulla350_ASYNC(NomeServer, NomeDataBase, _
                                                       SwTestaDirittiEsecuzione, SIDOrganizzazione, _
                                                       SIDTipoChiamata, AnnoRiferimento, _
                                                       NumeroChiamata, SwIgnoraScadenzaTempo, _
                                                       TestoWorkinfo, SwPublic)

                ' Hands only the error state to ImpostaValoriDiErrore. No call year or number is
                ' copied back.
                ImpostaValoriDiErrore(myVersione350.ErroreProcedura, myVersione350.DescrizioneErrore, myVersione350.NumeroErroreProcedura)
        End Select

    End Sub
#End Region 'SPChiamataAnnulla_ASYNC

#Region " SPChiamataRipristina "
    ''' <summary>
    ''' Restore dispatcher, with the same two-pass rule as the others and the same arguments for
    ''' both passes. There is no SwIgnoraScadenzaTempo here, and only error values come back from
    ''' the inner wrappers.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataRipristina(ByVal NomeServer As String, _
                                                 ByVal NomeDataBase As String, _
                                                 ByVal SIDOrganizzazione As System.Guid, _
                                                 ByVal SIDTipoChiamata As System.Guid, _
                                                 ByVal AnnoRiferimento As Short, _
                                                 ByVal NumeroChiamata As Integer, _
                                                 ByVal TestoWorkinfo As String, _
                                                 ByVal SwPublic As Boolean)

        'prima chiamo con l'utente windows
        SPChiamataRipristina(NomeServer, NomeDataBase, True, _
                             SIDOrganizzazione, _
                             SIDTipoChiamata, AnnoRiferimento, _
                             NumeroChiamata, TestoWorkinfo, SwPublic)
        ' Error 23 retries SPChiamataRipristina with False. Every other value moves on to
        ' SPChiamataMiaRipristina with False.
        If (NumeroErroreProcedura = 23) Then '23=permission denied
            'con l'utente non windows
            SPChiamataRipristina(NomeServer, NomeDataBase, _
                                  False, SIDOrganizzazione, _
                                  SIDTipoChiamata, AnnoRiferimento, _
                                  NumeroChiamata, TestoWorkinfo, SwPublic)
        Else
            'indipendentemente dal fatto se va bene o no, la mia passerà il controllo al windows authentication
            SPChiamataMiaRipristina(NomeServer, NomeDataBase, _
                                     False, SIDOrganizzazione, _
                                     SIDTipoChiamata, AnnoRiferimento, _
                                     NumeroChiamata, TestoWorkinfo, SwPublic)
        End If

    End Sub
    ''' <summary>
    ''' Restores a call through SP35 once the cached database version is in place, then hands SP35's
    ''' error outcome to ImpostaValoriDiErrore.
    ''' </summary>
    Public Sub SPChiamataRipristina(ByVal NomeServer As String, _
                              ByVal NomeDataBase As String, _
                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                              ByVal SIDOrganizzazione As System.Guid, _
                              ByVal SIDTipoChiamata As System.Guid, _
                              ByVal AnnoRiferimento As Short, _
                              ByVal NumeroChiamata As Integer, _
                              ByVal TestoWorkinfo As String, _
                              ByVal SwPublic As Boolean)

        ' Version cache check. The first wrapper to run on this instance fills the cache for all
        ' the others.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            ' Full version queried only when needed. It must not be Nothing.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Case Else is the only branch, so the version plays no role in the choice of method.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' Fresh SP35 per call, using the shared connection timeout.
                Dim myVersione350 As New SP35(ConnectionTimeOut_internal)
                ' Forwards the nine restore arguments, in order, to SP35's restore method.
                myVersione350.SPChiamataRipristina350(NomeServer, NomeDataBase, _
                                                      SwTestaDirittiEsecuzione, SIDOrganizzazione, _
                                                      SIDTipoChiamata, AnnoRiferimento, _
                                                      NumeroChiamata, TestoWorkinfo, SwPublic)

                ' Error values only. The restore wrappers do not call ImpostaValoriChiamata.
                ImpostaValoriDiErrore(myVersione350.ErroreProcedura, _
                                          myVersione350.DescrizioneErrore, _
                                          myVersione350.NumeroErroreProcedura)
        End Select

    End Sub
    ''' <summary>
    ''' Mia form of the restore wrapper. The synchronous restore dispatcher calls it after any first
    ''' pass not ending in error 23.
    ''' </summary>
    Public Sub SPChiamataMiaRipristina(ByVal NomeServer As String, _
                              ByVal NomeDataBase As String, _
                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                              ByVal SIDOrganizzazione As System.Guid, _
                              ByVal SIDTipoChiamata As System.Guid, _
                              ByVal AnnoRiferimento As Short, _
                              ByVal NumeroChiamata As Integer, _
                              ByVal TestoWorkinfo As String, _
                              ByVal SwPublic As Boolean)

        ' The cached version is reused, so a restore here normally does not query the server
        ' again.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            ' First-use lookup of the full version. A Nothing result would fail on the next line.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Only Case Else exists, so every version leads to SP35.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' SP35 instance created for this call with the instance's timeout.
                Dim myVersione350 As New SP35(ConnectionTimeOut_internal)
                ' Calls SP35's Mia restore method with the nine arguments unchanged.
                myVersione350.SPChiamataMiaRipristina350(NomeServer, NomeDataBase, _
                                                      SwTestaDirittiEsecuzione, SIDOrganizzazione, _
                                                      SIDTipoChiamata, AnnoRiferimento, _
                                                      NumeroChiamata, TestoWorkinfo, SwPublic)

                ' Hands the Mia restore run's error flag, description and number to
                ' ImpostaValoriDiErrore.
                ImpostaValoriDiErrore(myVersione350.ErroreProcedura, _
                                          myVersione350.DescrizioneErrore, _
                                          myVersione350.NumeroErroreProcedura)
        End Select

    End Sub
#End Region 'SPChiamataRipristina

#Region " SPChiamataRipristina_ASYNC "
    ''' <summary>
    ''' Asynchronous restore dispatcher. It runs the _ASYNC restore wrapper with True, then either
    ''' retries it with False on error 23 or runs the Mia _ASYNC restore with False.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataRipristina_ASYNC(ByVal NomeServer As String, _
                                                 ByVal NomeDataBase As String, _
                                                 ByVal SIDOrganizzazione As System.Guid, _
                                                 ByVal SIDTipoChiamata As System.Guid, _
                                                 ByVal AnnoRiferimento As Short, _
                                                 ByVal NumeroChiamata As Integer, _
                                                 ByVal TestoWorkinfo As String, _
                                                 ByVal SwPublic As Boolean)

        'prima chiamo con l'utente windows
        SPChiamataRipristina_ASYNC(NomeServer, NomeDataBase, True, _
                             SIDOrganizzazione, _
                             SIDTipoChiamata, AnnoRiferimento, _
                             NumeroChiamata, TestoWorkinfo, SwPublic)
        ' Exact match on 23 only. All other values take the Mia _ASYNC path.
        If (NumeroErroreProcedura = 23) Then '23=permission denied
            'con l'utente non windows
            SPChiamataRipristina_ASYNC(NomeServer, NomeDataBase, _
                                  False, SIDOrganizzazione, _
                                  SIDTipoChiamata, AnnoRiferimento, _
                                  NumeroChiamata, TestoWorkinfo, SwPublic)
        Else
            'indipendentemente dal fatto se va bene o no, la mia passerà il controllo al windows authentication
            SPChiamataMiaRipristina_ASYNC(NomeServer, NomeDataBase, _
                                     False, SIDOrganizzazione, _
                                     SIDTipoChiamata, AnnoRiferimento, _
                                     NumeroChiamata, TestoWorkinfo, SwPublic)
        End If

    End Sub
    ''' <summary>
    ''' _ASYNC restore wrapper, built like SPChiamataRipristina but calling SP35's _ASYNC method.
    ''' </summary>
    Public Sub SPChiamataRipristina_ASYNC(ByVal NomeServer As String, _
                              ByVal NomeDataBase As String, _
                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                              ByVal SIDOrganizzazione As System.Guid, _
                              ByVal SIDTipoChiamata As System.Guid, _
                              ByVal AnnoRiferimento As Short, _
                              ByVal NumeroChiamata As Integer, _
                              ByVal TestoWorkinfo As String, _
                              ByVal SwPublic As Boolean)

        ' Shares the per-instance version cache with every other wrapper in the class.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            ' Queried once, when the cache is empty. The result must not be Nothing.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Only Case Else, so every version goes through SP35.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' SP35 lives only for this call.
                Dim myVersione350 As New SP35(ConnectionTimeOut_internal)
                ' Nine restore arguments forwarded unchanged to SP35's _ASYNC restore method.
                myVersione350.SPChiamataRipristina350_ASYNC(NomeServer, NomeDataBase, _
                                                      SwTestaDirittiEsecuzione, SIDOrganizzazione, _
                                                      SIDTipoChiamata, AnnoRiferimento, _
                                                      NumeroChiamata, TestoWorkinfo, SwPublic)
                ' Error values handed to ImpostaValoriDiErrore as soon as the _ASYNC call returns.
                ImpostaValoriDiErrore(myVersione350.ErroreProcedura, myVersione350.DescrizioneErrore, myVersione350.NumeroErroreProcedura)
        End Select

    End Sub
    ''' <summary>
    ''' Mia _ASYNC restore wrapper, reached from the asynchronous restore dispatcher whenever the
    ''' first pass did not end with 23.
    ''' </summary>
    Public Sub SPChiamataMiaRipristina_ASYNC(ByVal NomeServer As String, _
                              ByVal NomeDataBase As String, _
                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                              ByVal SIDOrganizzazione As System.Guid, _
                              ByVal SIDTipoChiamata As System.Guid, _
                              ByVal AnnoRiferimento As Short, _
                              ByVal NumeroChiamata As Integer, _
                              ByVal TestoWorkinfo As String, _
                              ByVal SwPublic As Boolean)

        ' No server query if the reduced version is already cached.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            ' First-use lookup. Major, Minor and Build are needed on the next line.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Case Else is the only branch.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' New SP35 per call, with the shared connection timeout.
                Dim myVersione350 As New SP35(ConnectionTimeOut_internal)
                ' Calls SP35's Mia _ASYNC restore method with the nine arguments in order.
                myVersione350.SPChiamataMiaRipristina350_ASYNC(NomeServer, NomeDataBase, _
                                                      SwTestaDirittiEsecuzione, SIDOrganizzazione, _
                                                      SIDTipoChiamata, AnnoRiferimento, _
                                                      NumeroChiamata, TestoWorkinfo, SwPublic)

                ' Hands only the error state to ImpostaValoriDiErrore.
                ImpostaValoriDiErrore(myVersione350.ErroreProcedura, myVersione350.DescrizioneErrore, myVersione350.NumeroErroreProcedura)
        End Select

    End Sub
#End Region 'SPChiamataRipristina_ASYNC

#Region " SPChiamataApprova "
    ''' <summary>
    ''' Approve dispatcher. Like the others, it runs a first pass with True, then a second pass with
    ''' False, either repeating SPChiamataApprova on error 23 or running SPChiamataMiaApprova
    ''' otherwise.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataApprova(ByVal NomeServer As String, _
                                            ByVal NomeDataBase As String, _
                                            ByVal SIDOrganizzazione As System.Guid, _
                                            ByVal SIDTipoChiamata As System.Guid, _
                                            ByVal AnnoRiferimento As Short, _
                                            ByVal NumeroChiamata As Integer, _
                                            ByVal TestoWorkinfo As String, _
                                            ByVal SwPublic As Boolean)

        'prima chiamo con l'utente windows
        SPChiamataApprova(NomeServer, NomeDataBase, True, _
                             SIDOrganizzazione, _
                             SIDTipoChiamata, AnnoRiferimento, _
                             NumeroChiamata, TestoWorkinfo, SwPublic)
        ' Only 23 triggers the retry. Every other outcome goes on to the Mia approve wrapper.
        If (NumeroErroreProcedura = 23) Then '23=permission denied
            'con l'utente non windows
            SPChiamataApprova(NomeServer, NomeDataBase, _
                                  False, SIDOrganizzazione, _
                                  SIDTipoChiamata, AnnoRiferimento, _
                                  NumeroChiamata, TestoWorkinfo, SwPublic)
        Else
            'indipendentemente dal fatto se va bene o no, la mia passerà il controllo al windows authentication
            SPChiamataMiaApprova(NomeServer, NomeDataBase, _
                                     False, SIDOrganizzazione, _
                                     SIDTipoChiamata, AnnoRiferimento, _
                                     NumeroChiamata, TestoWorkinfo, SwPublic)
        End If

    End Sub
    ''' <summary>
    ''' Asynchronous approve dispatcher. It is declared in the same region as the synchronous one
    ''' and follows the same two-pass rule through the _ASYNC approve wrappers.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataApprova_ASYNC(ByVal NomeServer As String, _
                                            ByVal NomeDataBase As String, _
                                            ByVal SIDOrganizzazione As System.Guid, _
                                            ByVal SIDTipoChiamata As System.Guid, _
                                            ByVal AnnoRiferimento As Short, _
                                            ByVal NumeroChiamata As Integer, _
                                            ByVal TestoWorkinfo As String, _
                                            ByVal SwPublic As Boolean)

        'prima chiamo con l'utente windows
        SPChiamataApprova_ASYNC(NomeServer, NomeDataBase, True, _
                             SIDOrganizzazione, _
                             SIDTipoChiamata, AnnoRiferimento, _
                             NumeroChiamata, TestoWorkinfo, SwPublic)
        ' Error 23 retries SPChiamataApprova_ASYNC with False. Anything else runs
        ' SPChiamataMiaApprova_ASYNC with False.
        If (NumeroErroreProcedura = 23) Then '23=permission denied
            'con l'utente non windows
            SPChiamataApprova_ASYNC(NomeServer, NomeDataBase, _
                                  False, SIDOrganizzazione, _
                                  SIDTipoChiamata, AnnoRiferimento, _
                                  NumeroChiamata, TestoWorkinfo, SwPublic)
        Else
            'indipendentemente dal fatto se va bene o no, la mia passerà il controllo al windows authentication
            SPChiamataMiaApprova_ASYNC(NomeServer, NomeDataBase, _
                                     False, SIDOrganizzazione, _
                                     SIDTipoChiamata, AnnoRiferimento, _
                                     NumeroChiamata, TestoWorkinfo, SwPublic)
        End If

    End Sub
    ''' <summary>
    ''' Approves a call through SP35 after the version cache is filled, and hands back only error
    ''' values.
    ''' </summary>
    Public Sub SPChiamataApprova(ByVal NomeServer As String, _
                             ByVal NomeDataBase As String, _
                             ByVal SwTestaDirittiEsecuzione As Boolean, _
                             ByVal SIDOrganizzazione As System.Guid, _
                             ByVal SIDTipoChiamata As System.Guid, _
                             ByVal AnnoRiferimento As Short, _
                             ByVal NumeroChiamata As Integer, _
                             ByVal TestoWorkinfo As String, _
                             ByVal SwPublic As Boolean)

        ' Per-instance version cache. This runs only if no earlier wrapper filled it.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            ' The full version must be a real Version object, since the next line reads its parts.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Only Case Else, so every version is handled by SP35.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' New SP35 per call, built with the instance's connection timeout.
                Dim myVersione350 As New SP35(ConnectionTimeOut_internal)
                ' Forwards the nine approve arguments unchanged to SP35's approve method.
                myVersione350.SPChiamataApprova350(NomeServer, NomeDataBase, _
                                       SwTestaDirittiEsecuzione, SIDOrganizzazione, _
                                       SIDTipoChiamata, AnnoRiferimento, _
                                       NumeroChiamata, TestoWorkinfo, SwPublic)

                ' Hands SP35's error flag, description and number to ImpostaValoriDiErrore. No
                ' call values are copied.
                ImpostaValoriDiErrore(myVersione350.ErroreProcedura, _
                                          myVersione350.DescrizioneErrore, _
                                          myVersione350.NumeroErroreProcedura)
        End Select

    End Sub
    ''' <summary>
    ''' _ASYNC approve wrapper, the same as SPChiamataApprova except for the SP35 method it calls.
    ''' </summary>
    Public Sub SPChiamataApprova_ASYNC(ByVal NomeServer As String, _
                             ByVal NomeDataBase As String, _
                             ByVal SwTestaDirittiEsecuzione As Boolean, _
                             ByVal SIDOrganizzazione As System.Guid, _
                             ByVal SIDTipoChiamata As System.Guid, _
                             ByVal AnnoRiferimento As Short, _
                             ByVal NumeroChiamata As Integer, _
                             ByVal TestoWorkinfo As String, _
                             ByVal SwPublic As Boolean)

        ' Reuses the cached reduced version when present.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            ' Queried on first use only. A Nothing result would fail on Major.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Single Case Else branch.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' SP35 instance for this call alone.
                Dim myVersione350 As New SP35(ConnectionTimeOut_internal)
                ' Calls SP35's _ASYNC approve method with the nine arguments in order.
                myVersione350.SPChiamataApprova350_ASYNC(NomeServer, NomeDataBase, _
                                       SwTestaDirittiEsecuzione, SIDOrganizzazione, _
                                       SIDTipoChiamata, AnnoRiferimento, _
                                       NumeroChiamata, TestoWorkinfo, SwPublic)

                ' Error values are read from SP35 right after the _ASYNC call and handed to
                ' ImpostaValoriDiErrore.
                ImpostaValoriDiErrore(myVersione350.ErroreProcedura, myVersione350.DescrizioneErrore, myVersione350.NumeroErroreProcedura)
        End Select

    End Sub
    ''' <summary>
    ''' Mia approve wrapper, called by the synchronous approve dispatcher for every first-pass
    ''' result other than 23.
    ''' </summary>
    Public Sub SPChiamataMiaApprova(ByVal NomeServer As String, _
                            ByVal NomeDataBase As String, _
                            ByVal SwTestaDirittiEsecuzione As Boolean, _
                            ByVal SIDOrganizzazione As System.Guid, _
                            ByVal SIDTipoChiamata As System.Guid, _
                            ByVal AnnoRiferimento As Short, _
                            ByVal NumeroChiamata As Integer, _
                            ByVal TestoWorkinfo As String, _
                            ByVal SwPublic As Boolean)

        ' Version cache shared across all wrappers of this instance.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            ' First-use lookup of the full version, which must not be Nothing.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Case Else only, so the version never changes which method is called.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' Fresh SP35 with the instance's connection timeout.
                Dim myVersione350 As New SP35(ConnectionTimeOut_internal)
                ' Forwards the nine arguments to SP35's Mia approve method.
                myVersione350.SPChiamataMiaApprova350(NomeServer, NomeDataBase, _
                                           SwTestaDirittiEsecuzione, SIDOrganizzazione, _
                                           SIDTipoChiamata, AnnoRiferimento, _
                                           NumeroChiamata, TestoWorkinfo, SwPublic)

                ' Hands only the Mia approve run's error state to ImpostaValoriDiErrore.
                ImpostaValoriDiErrore(myVersione350.ErroreProcedura, _
                                          myVersione350.DescrizioneErrore, _
                                          myVersione350.NumeroErroreProcedura)
        End Select

    End Sub
    ''' <summary>
    ''' Mia _ASYNC approve wrapper, reached from the asynchronous approve dispatcher when the first
    ''' pass did not return 23.
    ''' </summary>
    Public Sub SPChiamataMiaApprova_ASYNC(ByVal NomeServer As String, _
                            ByVal NomeDataBase As String, _
                            ByVal SwTestaDirittiEsecuzione As Boolean, _
                            ByVal SIDOrganizzazione As System.Guid, _
                            ByVal SIDTipoChiamata As System.Guid, _
                            ByVal AnnoRiferimento As Short, _
                            ByVal NumeroChiamata As Integer, _
                            ByVal TestoWorkinfo As String, _
                            ByVal SwPublic As Boolean)

        ' Skips the version query if any earlier wrapper on this instance already cached it.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            ' Reads the full version once. Its parts are used on the next line.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Only Case Else, so every version takes the SP35 path.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' SP35 instance created for this call with the shared connection timeout.
                Dim myVersione350 As New SP35(ConnectionTimeOut_internal)
                ' Calls SP35's Mia _ASYNC approve method with the nine arguments unchanged.
                myVersione350.SPChiamataMiaApprova350_ASYNC(NomeServer, NomeDataBase, _
                                           SwTestaDirittiEsecuzione, SIDOrganizzazione, _
                                           SIDTipoChiamata, AnnoRiferimento, _
                                           NumeroChiamata, TestoWorkinfo, SwPublic)

                ' Hands the error flag, description and number to ImpostaValoriDiErrore, the last
                ' step of the approve flow.
                ImpostaValoriDiErrore(myVersione350.ErroreProcedura, myVersione350.DescrizioneErrore, myVersione350.NumeroErroreProcedura)
        End Select

    End Sub
#End Region 'SPChiamataApprova

#End Region
End Class

' Groups call operations (Riapri, Elimina, Sospendi, workinfo add/modify/delete and
' AggiungiWorkinfo) as methods of the partial SP class. Each method creates a helper (SP25, SP30
' or SP35) with the instance's connection timeout, forwards its arguments to one procedure method
' on it, then copies the helper's error flag, description and number into this instance through
' ImpostaValoriDiErrore. Before that, every method fills a per-instance cache of the database
' version, reduced to major.minor.build. Some methods pick the helper and procedure from that
' cached version; the rest always use SP35. The EseguiProcessoAScalare_ entry points chain two
' calls: first the plain operation with the rights check on, then, according to whether error
' number 23 came back, the same operation or its Mia variant with the check off.
Partial Public Class SP
    
    '*********************************************
    '*            SP CHIAMATA RIAPRI
    '*********************************************

    '*********************S I N C R O N A************************
    Public Sub EseguiProcessoAScalare_SPChiamataRiapri(ByVal NomeServer As String, _
                                                        ByVal NomeDataBase As String, _
                                                        ByVal SIDOrganizzazione As Guid, _
                                                        ByVal SIDTipoChiamata As Guid, _
                                                        ByVal AnnoRiferimento As Short, _
                                                        ByVal NumeroChiamata As Integer, _
                                                        ByVal SwIgnoraScadenzaTempo As Boolean, _
                                                        ByVal TestoWorkinfo As String, _
                                                        ByVal SwPublic As Boolean)

        ' Escalation entry point for Riapri. The first attempt runs SPChiamataRiapri with
        ' SwTestaDirittiEsecuzione set to True. Its outcome reaches this instance's error fields
        ' through ImpostaValoriDiErrore. The If below reads NumeroErroreProcedura from there, so
        ' this call must come first.
        SPChiamataRiapri(NomeServer, _
                        NomeDataBase, _
                        True, _
                        SIDOrganizzazione, _
                        SIDTipoChiamata, _
                        AnnoRiferimento, _
                        NumeroChiamata, _
                        SwIgnoraScadenzaTempo, _
                        TestoWorkinfo, _
                        SwPublic)

        ' Only error number 23 leads to a second SPChiamataRiapri, now with the rights check off.
        ' Any other number sends control to SPChiamataMiaRiapri instead. Example: the first call
        ' stores 23, so the second call is SPChiamataRiapri(False); the first call stores 5, so
        ' the second call is SPChiamataMiaRiapri(False). Whichever second call runs overwrites the
        ' error fields, so the caller sees only its outcome.
        If Me.NumeroErroreProcedura = 23 Then
            ' Same nine values as the first attempt. Only SwTestaDirittiEsecuzione changes, from
            ' True to False.
            SPChiamataRiapri(NomeServer, _
                            NomeDataBase, _
                            False, _
                            SIDOrganizzazione, _
                            SIDTipoChiamata, _
                            AnnoRiferimento, _
                            NumeroChiamata, _
                            SwIgnoraScadenzaTempo, _
                            TestoWorkinfo, _
                            SwPublic)
        Else
            ' The Mia variant gets the identical argument list with the rights check off. It ends
            ' in SP35.SPChiamataMiaRiapri350 whatever the database version.
            SPChiamataMiaRiapri(NomeServer, _
                                NomeDataBase, _
                                False, _
                                SIDOrganizzazione, _
                                SIDTipoChiamata, _
                                AnnoRiferimento, _
                                NumeroChiamata, _
                                SwIgnoraScadenzaTempo, _
                                TestoWorkinfo, _
                                SwPublic)
        End If
    End Sub

    ''' <summary>
    ''' Runs Riapri through SP35.SPChiamataRiapri350 for every database version and mirrors the
    ''' helper's error state into this instance. SwTestaDirittiEsecuzione is forwarded exactly as
    ''' given. That is how the escalation wrapper switches the rights check between its two calls.
    ''' </summary>
    Public Sub SPChiamataRiapri(ByVal NomeServer As String, _
                                ByVal NomeDataBase As String, _
                                ByVal SwTestaDirittiEsecuzione As Boolean, _
                                ByVal SIDOrganizzazione As Guid, _
                                ByVal SIDTipoChiamata As Guid, _
                                ByVal AnnoRiferimento As Short, _
                                ByVal NumeroChiamata As Integer, _
                                ByVal SwIgnoraScadenzaTempo As Boolean, _
                                ByVal TestoWorkinfo As String, _
                                ByVal SwPublic As Boolean)

        ' Lazy per-instance cache: the server is asked for its version only while
        ' VersioneRidottaDataBase_internal is Nothing. After the first call on this instance,
        ' every method reuses the stored value, even when a different NomeServer or NomeDataBase
        ' is passed.
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The full version from VersioneCompletaDatabase is kept alongside the reduced one, in
            ' VersioneCompletaDataBase_internal.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' A new helper for each call, built with ConnectionTimeOut_internal. Only the error values
        ' copied below survive the method.
        Dim SP As SP35 = New SP35(ConnectionTimeOut_internal)

        ' Arguments pass through in the same order as this method's parameters, with no checks or
        ' conversion on the way.
        SP.SPChiamataRiapri350(NomeServer, _
                               NomeDataBase, _
                               SwTestaDirittiEsecuzione, _
                               SIDOrganizzazione, _
                               SIDTipoChiamata, _
                               AnnoRiferimento, _
                               NumeroChiamata, _
                               SwIgnoraScadenzaTempo, _
                               TestoWorkinfo, _
                               SwPublic)

        ' Copies the helper's error flag, description and number onto this instance, where the
        ' escalation wrappers read NumeroErroreProcedura. Without this step the instance would
        ' still report the previous operation's result.
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                            SP.DescrizioneErrore, _
                            SP.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Twin of SPChiamataRiapri with the same ten parameters, differing only in calling
    ''' SP35.SPChiamataMiaRiapri350. The escalation wrapper reaches it, with the rights check off,
    ''' whenever the first attempt did not store 23.
    ''' </summary>
    Public Sub SPChiamataMiaRiapri(ByVal NomeServer As String, _
                                   ByVal NomeDataBase As String, _
                                   ByVal SwTestaDirittiEsecuzione As Boolean, _
                                   ByVal SIDOrganizzazione As Guid, _
                                   ByVal SIDTipoChiamata As Guid, _
                                   ByVal AnnoRiferimento As Short, _
                                   ByVal NumeroChiamata As Integer, _
                                   ByVal SwIgnoraScadenzaTempo As Boolean, _
                                   ByVal TestoWorkinfo As String, _
                                   ByVal SwPublic As Boolean)

        ' Fills the shared version cache only if no earlier call on this instance already did.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' SP35 is used for every cached version here; this method has no version branch.
        Dim SP As SP35 = New SP35(ConnectionTimeOut_internal)

        ' The ten values go straight through, including the caller's choice of
        ' SwTestaDirittiEsecuzione.
        SP.SPChiamataMiaRiapri350(NomeServer, _
                                  NomeDataBase, _
                                  SwTestaDirittiEsecuzione, _
                                  SIDOrganizzazione, _
                                  SIDTipoChiamata, _
                                  AnnoRiferimento, _
                                  NumeroChiamata, _
                                  SwIgnoraScadenzaTempo, _
                                  TestoWorkinfo, _
                                  SwPublic)

        ' The error values from SPChiamataMiaRiapri350 replace whatever the instance held before.
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                            SP.DescrizioneErrore, _
                            SP.NumeroErroreProcedura)
    End Sub



    '*********************A S I N C R O N A************************


    Public Sub EseguiProcessoAScalare_SPChiamataRiapri_ASYNC(ByVal NomeServer As String, _
                                                          ByVal NomeDataBase As String, _
                                                          ByVal SIDOrganizzazione As Guid, _
                                                          ByVal SIDTipoChiamata As Guid, _
                                                          ByVal AnnoRiferimento As Short, _
                                                          ByVal NumeroChiamata As Integer, _
                                                          ByVal SwIgnoraScadenzaTempo As Boolean, _
                                                          ByVal TestoWorkinfo As String, _
                                                          ByVal SwPublic As Boolean)

        ' Asynchronous escalation for Riapri, with the same decision as the synchronous path. The
        ' first attempt, with the rights check on, goes through SPChiamataRiapri_ASYNC. The
        ' NumeroErroreProcedura it leaves on this instance picks the follow-up.
        SPChiamataRiapri_ASYNC(NomeServer, _
                        NomeDataBase, _
                        True, _
                        SIDOrganizzazione, _
                        SIDTipoChiamata, _
                        AnnoRiferimento, _
                        NumeroChiamata, _
                        SwIgnoraScadenzaTempo, _
                        TestoWorkinfo, _
                        SwPublic)

        ' Error 23 leads to another SPChiamataRiapri_ASYNC with SwTestaDirittiEsecuzione False.
        ' Every other number leads to SPChiamataMiaRiapri_ASYNC, also with False. The test reads
        ' the value stored when the first call returned.
        If Me.NumeroErroreProcedura = 23 Then
            ' Identical arguments to the first attempt apart from the rights flag.
            SPChiamataRiapri_ASYNC(NomeServer, _
                            NomeDataBase, _
                            False, _
                            SIDOrganizzazione, _
                            SIDTipoChiamata, _
                            AnnoRiferimento, _
                            NumeroChiamata, _
                            SwIgnoraScadenzaTempo, _
                            TestoWorkinfo, _
                            SwPublic)
        Else
            ' Fallback for every error number other than 23.
            SPChiamataMiaRiapri_ASYNC(NomeServer, _
                                NomeDataBase, _
                                False, _
                                SIDOrganizzazione, _
                                SIDTipoChiamata, _
                                AnnoRiferimento, _
                                NumeroChiamata, _
                                SwIgnoraScadenzaTempo, _
                                TestoWorkinfo, _
                                SwPublic)
        End If
    End Sub

    ''' <summary>
    ''' Asynchronous counterpart of SPChiamataRiapri: same parameters, same cache fill, but it calls
    ''' SP35.SPChiamataRiapri350_ASYNC. The error values are copied as soon as that call returns, so
    ''' they reflect the helper's state at that moment.
    ''' </summary>
    Public Sub SPChiamataRiapri_ASYNC(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDTipoChiamata As Guid, _
                                    ByVal AnnoRiferimento As Short, _
                                    ByVal NumeroChiamata As Integer, _
                                    ByVal SwIgnoraScadenzaTempo As Boolean, _
                                    ByVal TestoWorkinfo As String, _
                                    ByVal SwPublic As Boolean)

        ' Same lazy version fill as the synchronous methods; it runs only on the instance's first
        ' call.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Each asynchronous call also gets its own helper with the instance's connection timeout.
        Dim SP As SP35 = New SP35(ConnectionTimeOut_internal)

        ' Ten values forwarded in parameter order to the _ASYNC method of SP35.
        SP.SPChiamataRiapri350_ASYNC(NomeServer, _
                                     NomeDataBase, _
                                     SwTestaDirittiEsecuzione, _
                                     SIDOrganizzazione, _
                                     SIDTipoChiamata, _
                                     AnnoRiferimento, _
                                     NumeroChiamata, _
                                     SwIgnoraScadenzaTempo, _
                                     TestoWorkinfo, _
                                     SwPublic)

        ' The error fields are taken from the helper right after the _ASYNC method returns.
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                            SP.DescrizioneErrore, _
                            SP.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Asynchronous counterpart of SPChiamataMiaRiapri. It ends in
    ''' SP35.SPChiamataMiaRiapri350_ASYNC and is the fallback of the asynchronous Riapri escalation.
    ''' </summary>
    Public Sub SPChiamataMiaRiapri_ASYNC(ByVal NomeServer As String, _
                                       ByVal NomeDataBase As String, _
                                       ByVal SwTestaDirittiEsecuzione As Boolean, _
                                       ByVal SIDOrganizzazione As Guid, _
                                       ByVal SIDTipoChiamata As Guid, _
                                       ByVal AnnoRiferimento As Short, _
                                       ByVal NumeroChiamata As Integer, _
                                       ByVal SwIgnoraScadenzaTempo As Boolean, _
                                       ByVal TestoWorkinfo As String, _
                                       ByVal SwPublic As Boolean)

        ' Fills the version cache if still empty; this method does not branch on it.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' SP35 only, as in every Riapri method.
        Dim SP As SP35 = New SP35(ConnectionTimeOut_internal)

        ' The caller's rights flag is forwarded unchanged; the escalation wrapper passes False
        ' here.
        SP.SPChiamataMiaRiapri350_ASYNC(NomeServer, _
                                        NomeDataBase, _
                                        SwTestaDirittiEsecuzione, _
                                        SIDOrganizzazione, _
                                        SIDTipoChiamata, _
                                        AnnoRiferimento, _
                                        NumeroChiamata, _
                                        SwIgnoraScadenzaTempo, _
                                        TestoWorkinfo, _
                                        SwPublic)

        ' Mirrors the helper's error flag, description and number onto this instance.
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                            SP.DescrizioneErrore, _
                            SP.NumeroErroreProcedura)
    End Sub


    '*********************************************
    '*              SP CHIAMATA ELIMINA
    '*********************************************
    Public Sub SPChiamataElimina(ByVal NomeServer As String, _
                                ByVal NomeDataBase As String, _
                                ByVal SwTestaDirittiEsecuzione As Boolean, _
                                ByVal SIDOrganizzazione As Guid, _
                                ByVal SIDTipoChiamata As Guid, _
                                ByVal AnnoRiferimento As Short, _
                                ByVal NumeroChiamata As Integer, _
                                ByVal SwNonInviareMessaggi As Boolean)

        ' Elimina takes SwNonInviareMessaggi in place of the time switch, workinfo text and public
        ' flag used by Riapri. Its eight values go to SP35.SPChiamataElimina350, and the caller
        ' sets SwTestaDirittiEsecuzione directly. The version cache is still filled first.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' One helper per Elimina call, sharing the instance's connection timeout.
        Dim SP As SP35 = New SP35(ConnectionTimeOut_internal)

        ' Eight arguments, ending with SwNonInviareMessaggi, passed in parameter order.
        SP.SPChiamataElimina350(NomeServer, _
                                NomeDataBase, _
                                SwTestaDirittiEsecuzione, _
                                SIDOrganizzazione, _
                                SIDTipoChiamata, _
                                AnnoRiferimento, _
                                NumeroChiamata, _
                                SwNonInviareMessaggi)

        ' After this copy, NumeroErroreProcedura on the instance holds Elimina's outcome.
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                            SP.DescrizioneErrore, _
                            SP.NumeroErroreProcedura)
    End Sub

    '********************A S I N C R O N A******************************
    Public Sub SPChiamataElimina_ASYNC(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDTipoChiamata As Guid, _
                                    ByVal AnnoRiferimento As Short, _
                                    ByVal NumeroChiamata As Integer, _
                                    ByVal SwNonInviareMessaggi As Boolean)

        ' Asynchronous Elimina follows the same steps: cache fill, SP35.SPChiamataElimina350_ASYNC
        ' with the same eight values, then the error copy.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' A separate helper for the asynchronous delete.
        Dim SP As SP35 = New SP35(ConnectionTimeOut_internal)

        ' Same eight values as the synchronous delete, routed to the _ASYNC method.
        SP.SPChiamataElimina350_ASYNC(NomeServer, _
                                NomeDataBase, _
                                SwTestaDirittiEsecuzione, _
                                SIDOrganizzazione, _
                                SIDTipoChiamata, _
                                AnnoRiferimento, _
                                NumeroChiamata, _
                                SwNonInviareMessaggi)

        ' Error values are read from the helper immediately after the _ASYNC call returns.
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                            SP.DescrizioneErrore, _
                            SP.NumeroErroreProcedura)
    End Sub

    '*********************************************
    '*            SP CHIAMATA SOSPENDI
    '*********************************************

    '*********************S I N C R O N A************************
    Public Sub EseguiProcessoAScalare_SPChiamataSospendi(ByVal NomeServer As String, _
                                                         ByVal NomeDataBase As String, _
                                                         ByVal SIDOrganizzazione As Guid, _
                                                         ByVal SIDTipoChiamata As Guid, _
                                                         ByVal AnnoRiferimento As Short, _
                                                         ByVal NumeroChiamata As Integer, _
                                                         ByVal SIDSospensione As Guid, _
                                                         ByVal TestoWorkinfo As String, _
                                                         ByVal SwPublic As Boolean)

        ' Escalation for Sospendi. SPChiamataSospendi with the rights check on runs first. That
        ' method is version-gated: below 3.5.0 it never forwards the rights flag, SIDTipoChiamata
        ' or SwPublic, and the error number it stores comes from SP25 or SP30.
        SPChiamataSospendi(NomeServer, _
                      NomeDataBase, _
                      True, _
                      SIDOrganizzazione, _
                      SIDTipoChiamata, _
                      AnnoRiferimento, _
                      NumeroChiamata, _
                      SIDSospensione, _
                      TestoWorkinfo, _
                      SwPublic)

        ' Error 23 repeats SPChiamataSospendi without the rights check. Anything else goes to
        ' SPChiamataMiaSospendi, which always uses SP35. So on a database below 3.5.0 the second
        ' call can reach a different helper than the first.
        If Me.NumeroErroreProcedura = 23 Then
            ' Second plain attempt; SIDSospensione and the workinfo text are passed again
            ' unchanged.
            SPChiamataSospendi(NomeServer, _
                          NomeDataBase, _
                          False, _
                          SIDOrganizzazione, _
                          SIDTipoChiamata, _
                          AnnoRiferimento, _
                          NumeroChiamata, _
                          SIDSospensione, _
                          TestoWorkinfo, _
                          SwPublic)
        Else
            ' Fallback for every number other than 23, with the rights check off.
            SPChiamataMiaSospendi(NomeServer, _
                                  NomeDataBase, _
                                  False, _
                                  SIDOrganizzazione, _
                                  SIDTipoChiamata, _
                                  AnnoRiferimento, _
                                  NumeroChiamata, _
                                  SIDSospensione, _
                                  TestoWorkinfo, _
                                  SwPublic)
        End If
    End Sub

    ''' <summary>
    ''' Sospendi with a four-way switch on the cached major.minor.build. Worked cases: 2.9.0 goes to
    ''' SP25.SospendiChiamata; 3.0.1 goes to SP30.SPChiamataSospendi300; 3.2.0 goes to
    ''' SP30.SPChiamataSospendi303; 3.5.0 or 4.0.0 goes to SP35.SPChiamataSospendi350. Only the SP35
    ''' branch receives SwTestaDirittiEsecuzione, SIDTipoChiamata and SwPublic; the older branches
    ''' take seven arguments without them.
    ''' </summary>
    Public Sub SPChiamataSospendi(ByVal NomeServer As String, _
                                  ByVal NomeDataBase As String, _
                                  ByVal SwTestaDirittiEsecuzione As Boolean, _
                                  ByVal SIDOrganizzazione As Guid, _
                                  ByVal SIDTipoChiamata As Guid, _
                                  ByVal AnnoRiferimento As Short, _
                                  ByVal NumeroChiamata As Integer, _
                                  ByVal SIDSospensione As Guid, _
                                  ByVal TestoWorkinfo As String, _
                                  ByVal SwPublic As Boolean)

        ' The switch below depends on this cache being filled; once set it is never refreshed.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If


        ' Select Case tests the cases top to bottom and stops at the first match. So the later Is
        ' < 3.5.0 case only sees versions from 3.0.3 up to just below 3.5.0. Reordering the cases
        ' would change which procedure runs for 3.0.0 to 3.0.2.
        Select Case VersioneRidottaDataBase_internal
            ' Any version before 3.0.0, for example 2.5.7, uses the SP25 helper.
            Case Is < New Version(3, 0, 0)
                Dim SP As SP25 = New SP25(ConnectionTimeOut_internal)

                ' Seven arguments: the rights flag, SIDTipoChiamata and SwPublic are not part of
                ' this call.
                SP.SospendiChiamata(NomeServer, _
                                  NomeDataBase, _
                                  SIDOrganizzazione, _
                                  AnnoRiferimento, _
                                  NumeroChiamata, _
                                  SIDSospensione, _
                                  TestoWorkinfo)

                ' The SP25 error number goes through an explicit CType to Integer before being
                ' stored.
                Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                    SP.DescrizioneErrore, _
                                    CType(SP.NumeroErroreProcedura, Integer))

            ' Inclusive range: 3.0.0, 3.0.1 and 3.0.2 all land here. The match works because both
            ' the cached value and the bounds have an undefined revision.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)

                Dim SP As SP30 = New SP30(ConnectionTimeOut_internal)


                ' Same seven values as the SP25 branch, sent to the 300 method of SP30.
                SP.SPChiamataSospendi300(NomeServer, _
                                    NomeDataBase, _
                                    SIDOrganizzazione, _
                                    AnnoRiferimento, _
                                    NumeroChiamata, _
                                    SIDSospensione, _
                                    TestoWorkinfo)

                ' As in the SP25 branch, the error number is converted to Integer explicitly.
                Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                    SP.DescrizioneErrore, _
                                    CType(SP.NumeroErroreProcedura, Integer))

            ' Reached only by 3.0.3 up to 3.4.x, because smaller versions were taken by the
            ' earlier cases.
            Case Is < New Version(3, 5, 0)
                Dim SP As SP30 = New SP30(ConnectionTimeOut_internal)


                ' Same helper type as the previous case but the 303 method, with identical
                ' arguments.
                SP.SPChiamataSospendi303(NomeServer, _
                                    NomeDataBase, _
                                    SIDOrganizzazione, _
                                    AnnoRiferimento, _
                                    NumeroChiamata, _
                                    SIDSospensione, _
                                    TestoWorkinfo)

                ' Stores the SP30 outcome on the instance, again with an explicit Integer
                ' conversion.
                Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                    SP.DescrizioneErrore, _
                                    CType(SP.NumeroErroreProcedura, Integer))
            ' Everything from 3.5.0 upward, including versions with a higher major number such as
            ' 4.1.0.
            Case Else

                ' The only Sospendi branch that builds an SP35 helper.
                Dim SP As SP35 = New SP35(ConnectionTimeOut_internal)

                ' Full ten-argument call. Here the rights flag, SIDTipoChiamata and SwPublic reach
                ' the procedure.
                SP.SPChiamataSospendi350(NomeServer, _
                                        NomeDataBase, _
                                        SwTestaDirittiEsecuzione, _
                                        SIDOrganizzazione, _
                                        SIDTipoChiamata, _
                                        AnnoRiferimento, _
                                        NumeroChiamata, _
                                        SIDSospensione, _
                                        TestoWorkinfo, _
                                        SwPublic)

                ' The SP35 error number is passed without the CType used in the older branches.
                Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                    SP.DescrizioneErrore, _
                                    SP.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Propria Sospendi uses the same version ladder as SPChiamataSospendi. It takes a Note text in
    ''' place of the workinfo text and has no type, rights or public parameters. Its Select Case has
    ''' no Case Else, so its branches cover only versions below 3.5.0: 2.x goes to SP25, 3.0.0 to
    ''' 3.0.2 go to the SP30 300 method, and 3.0.3 to 3.4.x go to the SP30 303 method.
    ''' </summary>
    Public Sub SPChiamataSospendiPropria(ByVal NomeServer As String, _
                                         ByVal NomeDataBase As String, _
                                         ByVal SIDOrganizzazione As Guid, _
                                         ByVal AnnoRiferimento As Short, _
                                         ByVal NumeroChiamata As Integer, _
                                         ByVal SIDSospensione As Guid, _
                                         ByVal Note As String)

        ' Uses the shared cache, so a version read by any earlier method on this instance decides
        ' the branch.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Case order matters here exactly as in SPChiamataSospendi.
        Select Case VersioneRidottaDataBase_internal
            ' Before 3.0.0 the SP25 helper is used.
            Case Is < New Version(3, 0, 0)
                Dim SP As SP25 = New SP25(ConnectionTimeOut_internal)

                ' Note is forwarded where the other Sospendi methods pass TestoWorkinfo.
                SP.SospendiPropriaChiamata(NomeServer, _
                                  NomeDataBase, _
                                  SIDOrganizzazione, _
                                  AnnoRiferimento, _
                                  NumeroChiamata, _
                                  SIDSospensione, _
                                  Note)

                ' The error number is converted to Integer before storing.
                Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                    SP.DescrizioneErrore, _
                                    CType(SP.NumeroErroreProcedura, Integer))

            ' 3.0.0, 3.0.1 and 3.0.2 inclusive.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)

                Dim SP As SP30 = New SP30(ConnectionTimeOut_internal)


                ' Seven values to the Propria 300 method of SP30.
                SP.SPChiamataSospendiPropria300(NomeServer, _
                                    NomeDataBase, _
                                    SIDOrganizzazione, _
                                    AnnoRiferimento, _
                                    NumeroChiamata, _
                                    SIDSospensione, _
                                    Note)

                ' Copies the SP30 outcome with an explicit Integer conversion.
                Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                    SP.DescrizioneErrore, _
                                    CType(SP.NumeroErroreProcedura, Integer))

            ' 3.0.3 up to just below 3.5.0, after the earlier cases have taken their ranges.
            Case Is < New Version(3, 5, 0)
                Dim SP As SP30 = New SP30(ConnectionTimeOut_internal)


                ' Propria 303 method, with the same seven arguments as the 300 one.
                SP.SPChiamataSospendiPropria303(NomeServer, _
                                    NomeDataBase, _
                                    SIDOrganizzazione, _
                                    AnnoRiferimento, _
                                    NumeroChiamata, _
                                    SIDSospensione, _
                                    Note)

                ' Stores the outcome of the 303 call on the instance.
                Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                    SP.DescrizioneErrore, _
                                    CType(SP.NumeroErroreProcedura, Integer))

        End Select
    End Sub

    ''' <summary>
    ''' SPChiamataMiaSospendi always calls SP35.SPChiamataMiaSospendi350 with all ten arguments,
    ''' whatever the cached version. It is the synchronous escalation's fallback when the first
    ''' Sospendi attempt does not store 23.
    ''' </summary>
    Public Sub SPChiamataMiaSospendi(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDTipoChiamata As Guid, _
                                    ByVal AnnoRiferimento As Short, _
                                    ByVal NumeroChiamata As Integer, _
                                    ByVal SIDSospensione As Guid, _
                                    ByVal TestoWorkinfo As String, _
                                    ByVal SwPublic As Boolean)

        ' Fills the version cache if this is the instance's first call.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' SP35 for every database version.
        Dim SP As SP35 = New SP35(ConnectionTimeOut_internal)

        ' Caller's rights flag, type id, suspension id, workinfo text and public flag all go
        ' through unchanged.
        SP.SPChiamataMiaSospendi350(NomeServer, _
                                    NomeDataBase, _
                                    SwTestaDirittiEsecuzione, _
                                    SIDOrganizzazione, _
                                    SIDTipoChiamata, _
                                    AnnoRiferimento, _
                                    NumeroChiamata, _
                                    SIDSospensione, _
                                    TestoWorkinfo, _
                                    SwPublic)

        ' Makes the Mia outcome visible through this instance's error fields.
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                    SP.DescrizioneErrore, _
                                    SP.NumeroErroreProcedura)

    End Sub

    '********************A S I N C R O N A******************************
    Public Sub EseguiProcessoAScalare_SPChiamataSospendi_ASYNC(ByVal NomeServer As String, _
                                                            ByVal NomeDataBase As String, _
                                                            ByVal SIDOrganizzazione As Guid, _
                                                            ByVal SIDTipoChiamata As Guid, _
                                                            ByVal AnnoRiferimento As Short, _
                                                            ByVal NumeroChiamata As Integer, _
                                                            ByVal SIDSospensione As Guid, _
                                                            ByVal TestoWorkinfo As String, _
                                                            ByVal SwPublic As Boolean)

        ' Asynchronous escalation for Sospendi. Unlike the synchronous path,
        ' SPChiamataSospendi_ASYNC has no version switch, so the first attempt, the repeat and the
        ' Mia fallback all use SP35.
        SPChiamataSospendi_ASYNC(NomeServer, _
                     NomeDataBase, _
                     True, _
                     SIDOrganizzazione, _
                     SIDTipoChiamata, _
                     AnnoRiferimento, _
                     NumeroChiamata, _
                     SIDSospensione, _
                     TestoWorkinfo, _
                     SwPublic)

        ' Error 23 repeats the plain asynchronous call; any other number goes to the Mia
        ' asynchronous call. Both run with the rights check off.
        If Me.NumeroErroreProcedura = 23 Then
            ' Same arguments as the first attempt except SwTestaDirittiEsecuzione.
            SPChiamataSospendi_ASYNC(NomeServer, _
                         NomeDataBase, _
                         False, _
                         SIDOrganizzazione, _
                         SIDTipoChiamata, _
                         AnnoRiferimento, _
                         NumeroChiamata, _
                         SIDSospensione, _
                         TestoWorkinfo, _
                         SwPublic)
        Else

            ' Fallback path, also with the rights check off.
            SPChiamataMiaSospendi_ASYNC(NomeServer, _
                                        NomeDataBase, _
                                        False, _
                                        SIDOrganizzazione, _
                                        SIDTipoChiamata, _
                                        AnnoRiferimento, _
                                        NumeroChiamata, _
                                        SIDSospensione, _
                                        TestoWorkinfo, _
                                        SwPublic)
        End If
    End Sub

    ''' <summary>
    ''' SPChiamataSospendi_ASYNC skips the version ladder of SPChiamataSospendi. It always calls
    ''' SP35.SPChiamataSospendi350_ASYNC with all ten arguments, so the rights flag, SIDTipoChiamata
    ''' and SwPublic are forwarded for every cached version.
    ''' </summary>
    Public Sub SPChiamataSospendi_ASYNC(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDTipoChiamata As Guid, _
                                    ByVal AnnoRiferimento As Short, _
                                    ByVal NumeroChiamata As Integer, _
                                    ByVal SIDSospensione As Guid, _
                                    ByVal TestoWorkinfo As String, _
                                    ByVal SwPublic As Boolean)

        ' Cache fill only; the helper choice below does not read it.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If


        ' A new SP35 helper for each asynchronous call.
        Dim SP As SP35 = New SP35(ConnectionTimeOut_internal)

        ' Ten values in parameter order to the _ASYNC procedure.
        SP.SPChiamataSospendi350_ASYNC(NomeServer, _
                                NomeDataBase, _
                                SwTestaDirittiEsecuzione, _
                                SIDOrganizzazione, _
                                SIDTipoChiamata, _
                                AnnoRiferimento, _
                                NumeroChiamata, _
                                SIDSospensione, _
                                TestoWorkinfo, _
                                SwPublic)

        ' Error values are taken from the helper as soon as the call returns.
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                            SP.DescrizioneErrore, _
                            SP.NumeroErroreProcedura)

    End Sub

    ''' <summary>
    ''' Asynchronous Mia Sospendi through SP35.SPChiamataMiaSospendi350_ASYNC. It is the fallback of
    ''' the asynchronous Sospendi escalation.
    ''' </summary>
    Public Sub SPChiamataMiaSospendi_ASYNC(ByVal NomeServer As String, _
                                     ByVal NomeDataBase As String, _
                                     ByVal SwTestaDirittiEsecuzione As Boolean, _
                                     ByVal SIDOrganizzazione As Guid, _
                                     ByVal SIDTipoChiamata As Guid, _
                                     ByVal AnnoRiferimento As Short, _
                                     ByVal NumeroChiamata As Integer, _
                                     ByVal SIDSospensione As Guid, _
                                     ByVal TestoWorkinfo As String, _
                                     ByVal SwPublic As Boolean)

        ' Same lazy fill of the shared version fields.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' SP35 regardless of version.
        Dim SP As SP35 = New SP35(ConnectionTimeOut_internal)

        ' Forwards the caller's rights flag; the escalation wrapper always passes False here.
        SP.SPChiamataMiaSospendi350_ASYNC(NomeServer, _
                                    NomeDataBase, _
                                    SwTestaDirittiEsecuzione, _
                                    SIDOrganizzazione, _
                                    SIDTipoChiamata, _
                                    AnnoRiferimento, _
                                    NumeroChiamata, _
                                    SIDSospensione, _
                                    TestoWorkinfo, _
                                    SwPublic)

        ' Mirrors the helper's error flag, description and number.
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                            SP.DescrizioneErrore, _
                            SP.NumeroErroreProcedura)

    End Sub


    '*********************************************
    '*            SP WORKINFO AGGIUNGI o MODIFICA IN CHIAMATA
    '*            SP WORKINFO ELIMINA IN CHIAMATA
    '*********************************************
    Public Sub SPWorkInfoAggiungiOModificaInChiamata(ByVal Server As String, _
                                                     ByVal DataBase As String, _
                                                     ByVal Organizzazione As Guid, _
                                                     ByVal Anno As Short, _
                                                     ByVal Numero As Integer, _
                                                     ByVal Data As Date, _
                                                     ByVal GruppoSupporto As Guid, _
                                                     ByVal OperatoreCreazioneWorkInfo As Guid, _
                                                     ByVal TipoWorkInfo As Guid, _
                                                     ByVal TestoWorkInfo As String)


        ' Add-or-modify workinfo takes organization, year, number and the workinfo Data, plus
        ' support group, creating operator, workinfo type and text. Its Server and DataBase
        ' parameters feed the same version cache as the NomeServer and NomeDataBase of the other
        ' methods.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Two-case switch. Is <= 3.0.2 catches every version up to 3.0.2, 2.x included, so this
        ' operation has no SP25 path. Versions from 3.0.3 to below 3.5.0 take the 303 method. No
        ' case covers 3.5.0 and later.
        Select Case VersioneRidottaDataBase_internal
            ' Example: a cached 2.8.0 or 3.0.2 both come here.
            Case Is <= New Version(3, 0, 2)
                Dim SP As SP30 = New SP30(ConnectionTimeOut_internal)

                ' Ten arguments passed in parameter order to the 302 method of SP30.
                SP.SPWorkInfoAggiungiOModificaInChiamata302(Server, _
                                                DataBase, _
                                                Organizzazione, _
                                                Anno, _
                                                Numero, _
                                                Data, _
                                                GruppoSupporto, _
                                                OperatoreCreazioneWorkInfo, _
                                                TipoWorkInfo, _
                                                TestoWorkInfo)

                ' Here the SP30 error number is passed without a CType.
                Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                                    SP.DescrizioneErrore, _
                                                    SP.NumeroErroreProcedura)
            ' Only versions above 3.0.2 reach this test, because the first case took the rest.
            Case Is < New Version(3, 5, 0)

                ' Same SP30 helper type, different procedure method.
                Dim SP As SP30 = New SP30(ConnectionTimeOut_internal)


                ' Identical argument list, sent to the 303 method.
                SP.SPWorkInfoAggiungiOModificaInChiamata303(Server, _
                                                DataBase, _
                                                Organizzazione, _
                                                Anno, _
                                                Numero, _
                                                Data, _
                                                GruppoSupporto, _
                                                OperatoreCreazioneWorkInfo, _
                                                TipoWorkInfo, _
                                                TestoWorkInfo)

                ' Stores the 303 outcome on the instance.
                Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                                    SP.DescrizioneErrore, _
                                                    SP.NumeroErroreProcedura)
        End Select
    End Sub

    ''' <summary>
    ''' Propria add-or-modify uses the same key and payload parameters and the same two-case switch,
    ''' routed to the Propria302 and Propria303 methods of SP30.
    ''' </summary>
    Public Sub SPWorkInfoAggiungiOModificaInChiamataPropria(ByVal Server As String, _
                                                            ByVal DataBase As String, _
                                                            ByVal Organizzazione As Guid, _
                                                            ByVal Anno As Short, _
                                                            ByVal Numero As Integer, _
                                                            ByVal Data As Date, _
                                                            ByVal GruppoSupporto As Guid, _
                                                            ByVal OperatoreCreazioneWorkInfo As Guid, _
                                                            ByVal TipoWorkInfo As Guid, _
                                                            ByVal TestoWorkInfo As String)


        ' Fills the cache from Server and DataBase if it is still empty.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Upper bound 3.0.2 is inclusive; 3.0.3 goes to the next case.
        Select Case VersioneRidottaDataBase_internal
            Case Is <= New Version(3, 0, 2)
                ' SP30 serves both branches of this method.
                Dim SP As SP30 = New SP30(ConnectionTimeOut_internal)

                ' All ten values, including Data and TipoWorkInfo, go through unchanged.
                SP.SPWorkInfoAggiungiOModificaInChiamataPropria302(Server, _
                                                DataBase, _
                                                Organizzazione, _
                                                Anno, _
                                                Numero, _
                                                Data, _
                                                GruppoSupporto, _
                                                OperatoreCreazioneWorkInfo, _
                                                TipoWorkInfo, _
                                                TestoWorkInfo)

                ' Copies the 302 outcome to the instance's error fields.
                Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                                    SP.DescrizioneErrore, _
                                                    SP.NumeroErroreProcedura)
            ' Covers 3.0.3 through 3.4.x.
            Case Is < New Version(3, 5, 0)

                ' New SP30 helper with the instance's timeout.
                Dim SP As SP30 = New SP30(ConnectionTimeOut_internal)


                ' Propria 303 method with the same argument list.
                SP.SPWorkInfoAggiungiOModificaInChiamataPropria303(Server, _
                                                DataBase, _
                                                Organizzazione, _
                                                Anno, _
                                                Numero, _
                                                Data, _
                                                GruppoSupporto, _
                                                OperatoreCreazioneWorkInfo, _
                                                TipoWorkInfo, _
                                                TestoWorkInfo)

                ' Stores the Propria 303 outcome on the instance.
                Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                                    SP.DescrizioneErrore, _
                                                    SP.NumeroErroreProcedura)
        End Select
    End Sub

    ''' <summary>
    ''' Workinfo delete needs only the key: organization, year, number and Data. It uses the same
    ''' two-case switch as the add-or-modify methods.
    ''' </summary>
    Public Sub SPWorkInfoEliminaDaChiamata(ByVal Server As String, _
                                                         ByVal DataBase As String, _
                                                         ByVal Organizzazione As Guid, _
                                                         ByVal Anno As Short, _
                                                         ByVal Numero As Integer, _
                                                         ByVal Data As Date)

        ' Shared version cache, filled once per instance.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Up to 3.0.2 inclusive goes to the 302 method; 3.0.3 to below 3.5.0 goes to the 303
        ' method.
        Select Case VersioneRidottaDataBase_internal
            Case Is <= New Version(3, 0, 2)
                ' SP30 helper for versions up to 3.0.2.
                Dim SP As SP30 = New SP30(ConnectionTimeOut_internal)

                ' Six key values forwarded in order.
                SP.SPWorkInfoEliminaDaChiamata302(Server, _
                                                DataBase, _
                                                Organizzazione, _
                                                Anno, _
                                                Numero, _
                                                Data)

                ' Stores the 302 delete outcome.
                Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                                    SP.DescrizioneErrore, _
                                                    SP.NumeroErroreProcedura)
            ' Reached only by 3.0.3 to 3.4.x.
            Case Is < New Version(3, 5, 0)

                ' Another SP30 helper for the newer 3.x range.
                Dim SP As SP30 = New SP30(ConnectionTimeOut_internal)


                ' Same six values to the 303 delete method.
                SP.SPWorkInfoEliminaDaChiamata303(Server, _
                                                DataBase, _
                                                Organizzazione, _
                                                Anno, _
                                                Numero, _
                                                Data)

                ' Copies the delete result onto this instance.
                Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                                    SP.DescrizioneErrore, _
                                                    SP.NumeroErroreProcedura)
        End Select
    End Sub

    ''' <summary>
    ''' Propria delete mirrors SPWorkInfoEliminaDaChiamata, with the same six key parameters and
    ''' version split, calling the Propria302 and Propria303 methods.
    ''' </summary>
    Public Sub SPWorkInfoEliminaDaChiamataPropria(ByVal Server As String, _
                                                        ByVal DataBase As String, _
                                                        ByVal Organizzazione As Guid, _
                                                        ByVal Anno As Short, _
                                                        ByVal Numero As Integer, _
                                                        ByVal Data As Date)

        ' Cache fill keyed on Server and DataBase, first call only.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Same ordering rule: the inclusive 3.0.2 case must stay first.
        Select Case VersioneRidottaDataBase_internal
            Case Is <= New Version(3, 0, 2)
                ' SP30 helper for versions up to 3.0.2.
                Dim SP As SP30 = New SP30(ConnectionTimeOut_internal)

                ' Six arguments to the Propria 302 delete.
                SP.SPWorkInfoEliminaDaChiamataPropria302(Server, _
                                                DataBase, _
                                                Organizzazione, _
                                                Anno, _
                                                Numero, _
                                                Data)

                ' Stores the Propria 302 outcome.
                Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                                    SP.DescrizioneErrore, _
                                                    SP.NumeroErroreProcedura)
            ' From 3.0.3 to below 3.5.0.
            Case Is < New Version(3, 5, 0)

                ' SP30 helper for the later 3.x range.
                Dim SP As SP30 = New SP30(ConnectionTimeOut_internal)


                ' Six arguments to the Propria 303 delete.
                SP.SPWorkInfoEliminaDaChiamataPropria303(Server, _
                                                DataBase, _
                                                Organizzazione, _
                                                Anno, _
                                                Numero, _
                                                Data)

                ' Last step: the instance reports the Propria delete outcome.
                Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                                    SP.DescrizioneErrore, _
                                                    SP.NumeroErroreProcedura)
        End Select
    End Sub

    '*********************************************
    '*            SP CHIAMATA AGGIUNGI WORKINFO
    '*********************************************

    '*********************S I N C R O N A************************
    Public Sub EseguiProcessoAScalare_SPChiamataAggiungiWorkinfo(ByVal NomeServer As String, _
                                                        ByVal NomeDataBase As String, _
                                                        ByVal SIDOrganizzazione As Guid, _
                                                        ByVal SIDTipoChiamata As Guid, _
                                                        ByVal AnnoRiferimento As Short, _
                                                        ByVal NumeroChiamata As Integer, _
                                                        ByVal TestoWorkInfo As String, _
                                                        ByVal SwPublic As Boolean)

        ' Escalation for AggiungiWorkinfo. It takes eight caller values: no suspension id or time
        ' switch, just the workinfo text and public flag. The first attempt passes True for the
        ' rights check.
        SPChiamataAggiungiWorkinfo(NomeServer, _
                      NomeDataBase, _
                      True, _
                      SIDOrganizzazione, _
                      SIDTipoChiamata, _
                      AnnoRiferimento, _
                      NumeroChiamata, _
                      TestoWorkInfo, _
                      SwPublic)

        ' As in the other escalations, 23 repeats the plain call and any other number switches to
        ' the Mia variant, both with the rights check off.
        If Me.NumeroErroreProcedura = 23 Then
            ' Same arguments as the first attempt, rights flag False.
            SPChiamataAggiungiWorkinfo(NomeServer, _
                          NomeDataBase, _
                          False, _
                          SIDOrganizzazione, _
                          SIDTipoChiamata, _
                          AnnoRiferimento, _
                          NumeroChiamata, _
                          TestoWorkInfo, _
                          SwPublic)
        Else
            ' Fallback to SPChiamataMiaAggiungiWorkinfo with the rights flag False.
            SPChiamataMiaAggiungiWorkinfo(NomeServer, _
                          NomeDataBase, _
                          False, _
                          SIDOrganizzazione, _
                          SIDTipoChiamata, _
                          AnnoRiferimento, _
                          NumeroChiamata, _
                          TestoWorkInfo, _
                          SwPublic)
        End If
    End Sub

    ''' <summary>
    ''' SPChiamataAggiungiWorkinfo calls SP35.SPChiamataAggiungiWorkinfo350 with nine arguments for
    ''' every cached version, then mirrors the helper's error state.
    ''' </summary>
    Public Sub SPChiamataAggiungiWorkinfo(ByVal NomeServer As String, _
                                      ByVal NomeDataBase As String, _
                                      ByVal SwTestaDirittiEsecuzione As Boolean, _
                                      ByVal SIDOrganizzazione As Guid, _
                                      ByVal SIDTipoChiamata As Guid, _
                                      ByVal AnnoRiferimento As Short, _
                                      ByVal NumeroChiamata As Integer, _
                                      ByVal TestoWorkInfo As String, _
                                      ByVal SwPublic As Boolean)

        ' Fills the version cache on the instance's first call.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' SP35 helper with the instance's connection timeout.
        Dim SP As SP35 = New SP35(ConnectionTimeOut_internal)

        ' Nine values in parameter order; SwTestaDirittiEsecuzione comes from the caller.
        SP.SPChiamataAggiungiWorkinfo350(NomeServer, _
                                  NomeDataBase, _
                                  SwTestaDirittiEsecuzione, _
                                  SIDOrganizzazione, _
                                  SIDTipoChiamata, _
                                  AnnoRiferimento, _
                                  NumeroChiamata, _
                                  TestoWorkInfo, _
                                  SwPublic)

        ' The escalation wrapper reads the NumeroErroreProcedura stored here to choose its second
        ' call.
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                            SP.DescrizioneErrore, _
                            SP.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Mia variant of AggiungiWorkinfo, reached from the escalation with the rights check off. It
    ''' calls SP35.SPChiamataMiaAggiungiWorkinfo350.
    ''' </summary>
    Public Sub SPChiamataMiaAggiungiWorkinfo(ByVal NomeServer As String, _
                                                  ByVal NomeDataBase As String, _
                                                  ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                  ByVal SIDOrganizzazione As Guid, _
                                                  ByVal SIDTipoChiamata As Guid, _
                                                  ByVal AnnoRiferimento As Short, _
                                                  ByVal NumeroChiamata As Integer, _
                                                  ByVal TestoWorkInfo As String, _
                                                  ByVal SwPublic As Boolean)

        ' Same lazy cache fill.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' SP35 for every version.
        Dim SP As SP35 = New SP35(ConnectionTimeOut_internal)

        ' Forwards the nine values unchanged.
        SP.SPChiamataMiaAggiungiWorkinfo350(NomeServer, _
                                      NomeDataBase, _
                                      SwTestaDirittiEsecuzione, _
                                      SIDOrganizzazione, _
                                      SIDTipoChiamata, _
                                      AnnoRiferimento, _
                                      NumeroChiamata, _
                                      TestoWorkInfo, _
                                      SwPublic)

        ' Copies the Mia outcome onto the instance.
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                            SP.DescrizioneErrore, _
                            SP.NumeroErroreProcedura)
    End Sub

    '********************A S I N C R O N A******************************
    Public Sub EseguiProcessoAScalare_SPChiamataAggiungiWorkinfo_ASYNC(ByVal NomeServer As String, _
                                                        ByVal NomeDataBase As String, _
                                                        ByVal SIDOrganizzazione As Guid, _
                                                        ByVal SIDTipoChiamata As Guid, _
                                                        ByVal AnnoRiferimento As Short, _
                                                        ByVal NumeroChiamata As Integer, _
                                                        ByVal TestoWorkInfo As String, _
                                                        ByVal SwPublic As Boolean)

        ' Asynchronous escalation for AggiungiWorkinfo, with the same order of calls as the
        ' synchronous one but through the _ASYNC methods.
        SPChiamataAggiungiWorkinfo_ASYNC(NomeServer, _
                      NomeDataBase, _
                      True, _
                      SIDOrganizzazione, _
                      SIDTipoChiamata, _
                      AnnoRiferimento, _
                      NumeroChiamata, _
                      TestoWorkInfo, _
                      SwPublic)

        ' Reads the error number left by SPChiamataAggiungiWorkinfo_ASYNC: 23 repeats it, any
        ' other value goes to the Mia _ASYNC method.
        If Me.NumeroErroreProcedura = 23 Then
            ' Repeat with SwTestaDirittiEsecuzione False and otherwise identical arguments.
            SPChiamataAggiungiWorkinfo_ASYNC(NomeServer, _
                          NomeDataBase, _
                          False, _
                          SIDOrganizzazione, _
                          SIDTipoChiamata, _
                          AnnoRiferimento, _
                          NumeroChiamata, _
                          TestoWorkInfo, _
                          SwPublic)
        Else
            ' Fallback with the rights check off, through SPChiamataMiaAggiungiWorkinfo_ASYNC.
            SPChiamataMiaAggiungiWorkinfo_ASYNC(NomeServer, _
                                                NomeDataBase, _
                                                False, _
                                                SIDOrganizzazione, _
                                                SIDTipoChiamata, _
                                                AnnoRiferimento, _
                                                NumeroChiamata, _
                                                TestoWorkInfo, _
                                                SwPublic)
        End If
    End Sub

End Class

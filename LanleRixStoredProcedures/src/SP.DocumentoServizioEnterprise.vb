' Routes document operations to the stored-procedure wrapper that matches the database schema
' version. Each public routine first makes sure the schema version is cached on the instance,
' reduced to major.minor.build. It then picks an SP25, SP30 or SP35 wrapper by comparing that
' version against fixed Version bounds in a Select Case. The chosen wrapper is created locally
' with the instance's connection timeout and runs the operation, and its error state is copied
' back with ImpostaValoriDiErrore. The two escalating routines read that copied error number to
' choose their second call, so the error values on the instance always describe the most recent
' routed call.
Partial Public Class SP


    'variabili per testare il database

    ''' <summary>
    ''' Routes by schema version. Up to 3.0.2 goes to the 302 wrapper, 3.0.3 up to below 3.5.0 goes
    ''' to the 303 wrapper, and 3.5.0 or later goes to SP35. Only SP35 receives
    ''' SwTestaDirittiEsecuzione; for older versions the flag has no effect.
    ''' </summary>
    Public Sub SPDocumentoServizioEnterpriseCreaOModifica(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDGruppoDiServizi As System.Guid, ByVal SIDServizioEnterprise As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento As Byte())
        'routine 3.5.80

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The version is read from the database at most once per instance of this class.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Cases are tested top to bottom and the first match wins. "< 3.5.0" therefore only sees
        ' versions above 3.0.2. Swapping the two cases would send 3.0.0 to 3.0.2 to the 303
        ' wrapper.
        Select Case VersioneRidottaDataBase_internal
            ' Version supplies the relational operators that Select Case uses here. So 3.0.2
            ' itself and anything lower, such as 2.9.0 or 3.0.0, take this branch.
            Case <= New Version(3, 0, 2)
                ' A new wrapper is built for every call and receives the instance's connection
                ' timeout. Nothing from it outlives this branch except the error values copied
                ' below.
                Dim SP303 As New SP30(ConnectionTimeOut_internal)
                ' IsLink and ImageDocumento are passed through unchanged; this routine does no
                ' check on the content array, so an empty or Nothing array reaches the wrapper as
                ' it is.
                SP303.SPDocumentoServizioEnterpriseCreaOModifica302(Server, DataBase, SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ' The wrapper is a local, so its error fields are copied to this instance before
                ' it goes out of scope. The escalating routines read NumeroErroreProcedura
                ' afterwards.
                ImpostaValoriDiErrore(SP303.ErroreProcedura, SP303.DescrizioneErrore, SP303.NumeroErroreProcedura)
            ' Example: a database at 3.4.9 fails the first case and matches here. A database at
            ' 3.5.0 fails both cases and falls to Case Else.
            Case < New Version(3, 5, 0)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                sp.SPDocumentoServizioEnterpriseCreaOModifica303(Server, DataBase, SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ' Every routed call overwrites the instance's error values, so a caller must read
                ' them before making another call on the same instance.
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            Case Else
                ' Case Else has no upper bound, so every version from 3.5.0 on is sent to SP35,
                ' including any later major version such as 4.0.0.
                Dim sp As New SP35(ConnectionTimeOut_internal)
                ' The rights flag is forwarded exactly as the caller passed it; this routine
                ' applies no rights check of its own.
                sp.SPDocumentoServizioEnterpriseCreaOModifica350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
        End Select
    End Sub
    ''' <summary>
    ''' Same version bands as SPDocumentoServizioEnterpriseCreaOModifica. Only SP35 receives
    ''' SwTestaDirittiEsecuzione.
    ''' </summary>
    Public Sub SPDocumentoServizioEnterpriseElimina(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDGruppoDiServizi As System.Guid, ByVal SIDServizioEnterprise As System.Guid, ByVal SIDDocumento As System.Guid)

        'routine 3.5.80

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The cached version is not keyed by Server or DataBase. Once any routine on this
            ' instance has loaded it, a later call naming a different database is still routed by
            ' the first version read.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' Example: 3.0.2, or any 3.0.2.x after trimming, matches here, while 3.0.3 moves on to
            ' the next case.
            Case <= New Version(3, 0, 2)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                ' The 302 and 303 deletes take only the organization, group, service and document
                ' keys; no name or content is involved.
                sp.SPDocumentoServizioEnterpriseElimina302(Server, DataBase, SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise, SIDDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            Case < New Version(3, 5, 0)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                ' The 303 delete receives exactly the same arguments as the 302 delete; only the
                ' wrapper method differs between the two bands.
                sp.SPDocumentoServizioEnterpriseElimina303(Server, DataBase, SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise, SIDDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            Case Else
                Dim sp As New SP35(ConnectionTimeOut_internal)
                ' The SP35 delete gets the rights flag inserted after DataBase, ahead of the same
                ' four keys the older wrappers receive.
                sp.SPDocumentoServizioEnterpriseElimina350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise, SIDDocumento)
                ' The wrapper goes out of scope after this line, so copying its error state here
                ' is the only way the result of the delete reaches the caller.
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
        End Select
    End Sub
    ''' <summary>
    ''' Same version bands as SPDocumentoServizioEnterpriseCreaOModifica. Only SP35 receives
    ''' SwTestaDirittiEsecuzione.
    ''' </summary>
    Public Sub SPDocumentoServizioEnterpriseModificaNome(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDGruppoDiServizi As System.Guid, ByVal SIDServizioEnterprise As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String)

        'routine 3.5.80

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' This is the same lazy load as in the other routines, so whichever routine runs first
            ' on an instance fixes the version for all of them.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' The rename uses the same three bands; a 2.x database is also handled by the 302
            ' wrapper, because no band below 3.0.0 exists here.
            Case <= New Version(3, 0, 2)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                ' NomeDocumento is forwarded as given; any empty or Nothing name is left for the
                ' wrapper to handle.
                sp.SPDocumentoServizioEnterpriseModificaNome302(Server, DataBase, SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise, SIDDocumento, NomeDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            Case < New Version(3, 5, 0)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                ' The 303 rename receives the same arguments as the 302 rename; the only
                ' difference is which SP30 method runs.
                sp.SPDocumentoServizioEnterpriseModificaNome303(Server, DataBase, SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise, SIDDocumento, NomeDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            Case Else
                Dim sp As New SP35(ConnectionTimeOut_internal)
                ' Only here does the rights flag travel with the rename; it is placed between
                ' DataBase and SIDOrganizzazione.
                sp.SPDocumentoServizioEnterpriseModificaNome350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise, SIDDocumento, NomeDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
        End Select
    End Sub

    ''' <summary>
    ''' Every schema version is sent to the SP35 wrapper. The version is still loaded so that later
    ''' routing calls on this instance find it cached.
    ''' </summary>
    Public Sub SPDocumentoPubblicoServizioEnterpriseCreaOModifica(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDGruppoDiServizi As System.Guid, ByVal SIDServizioEnterprise As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento As Byte())
        'Inserisce o aggiorna il contenuto di un documento del servizio enterprise
        'routine 3.5.80
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Loading the version has no effect on routing in this routine. It does fill the cache
            ' that every other routine on this instance checks first, and on a first call it still
            ' costs a round trip to the database.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' A lone Case Else matches any version, including those below 3.5.0.
        Select Case VersioneRidottaDataBase_internal
            ' Any version, even 2.x or 3.0.x, reaches the 350 wrapper here, because no older
            ' wrapper is offered for this operation.
            Case Else
                Dim sp As New SP35(ConnectionTimeOut_internal)
                ' The argument list mirrors SPDocumentoServizioEnterpriseCreaOModifica, so the
                ' same caller arguments can be switched between the two routines without change.
                sp.SPDocumentoPubblicoServizioEnterpriseCreaOModifica350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ' As in the banded routines, the wrapper's error values replace whatever an
                ' earlier call on this instance left behind.
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
        End Select
    End Sub
    ''' <summary>
    ''' Every schema version is sent to the SP35 wrapper, as in
    ''' SPDocumentoPubblicoServizioEnterpriseCreaOModifica.
    ''' </summary>
    Public Sub SPDocumentoPubblicoServizioEnterpriseElimina(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDGruppoDiServizi As System.Guid, ByVal SIDServizioEnterprise As System.Guid, ByVal SIDDocumento As System.Guid)
        'Cancella il documento pubblico
        'routine 3.5.80
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The version is read only so the cache is ready for later calls; routing below does
            ' not depend on it.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' The delete goes to SP35 for every version, so on a database below 3.5.0 the 350
                ' wrapper still runs against that older schema.
                Dim sp As New SP35(ConnectionTimeOut_internal)
                sp.SPDocumentoPubblicoServizioEnterpriseElimina350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise, SIDDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
        End Select
    End Sub
    ''' <summary>
    ''' Every schema version is sent to the SP35 wrapper, as in
    ''' SPDocumentoPubblicoServizioEnterpriseCreaOModifica.
    ''' </summary>
    Public Sub SPDocumentoPubblicoServizioEnterpriseModificaNome(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDGruppoDiServizi As System.Guid, ByVal SIDServizioEnterprise As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String)
        'Modifica il nome del documento pubblico
        'routine 3.5.80
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' If the version is already cached from an earlier call, this block is skipped and no
            ' database read happens here.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' The rename goes to SP35 whatever the cached version is, so its behavior does not
                ' change across the version bands used elsewhere in this class.
                Dim sp As New SP35(ConnectionTimeOut_internal)
                sp.SPDocumentoPubblicoServizioEnterpriseModificaNome350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise, SIDDocumento, NomeDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
        End Select
    End Sub


    ''' <summary>
    ''' Up to 3.0.2 uses the 302 wrapper, 3.0.3 up to below 3.5.0 uses the 303 wrapper, and later
    ''' versions use SP35. The rights flag reaches SP35 only.
    ''' </summary>
    Public Sub SPDocumentoPostazioneCreaOModifica(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDPostazione As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento As Byte())
        'routine 3.5.80
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Workstation documents use the same caching step; a cached version from an
            ' enterprise-service call on this instance is reused here.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' There are three bands and no separate case below 3.0.0, so 2.x databases also use
            ' the 302 wrapper for workstation documents.
            Case <= New Version(3, 0, 2)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                ' The 302 and 303 wrappers receive the organization, workstation and document
                ' keys, with no group or service keys.
                sp.SPDocumentoPostazioneCreaOModifica302(Server, DataBase, SIDOrganizzazione, SIDPostazione, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            Case < New Version(3, 5, 0)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                ' The 303 wrapper gets the same arguments as the 302 one; only the wrapper method
                ' changes at the 3.0.3 boundary.
                sp.SPDocumentoPostazioneCreaOModifica303(Server, DataBase, SIDOrganizzazione, SIDPostazione, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            Case Else
                Dim sp As New SP35(ConnectionTimeOut_internal)
                ' The 350 wrapper receives the rights flag ahead of the same keys, name, link flag
                ' and content passed to the older wrappers.
                sp.SPDocumentoPostazioneCreaOModifica350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDPostazione, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
        End Select
    End Sub
    ''' <summary>
    ''' Same version bands as SPDocumentoPostazioneCreaOModifica. The rights flag reaches SP35 only.
    ''' </summary>
    Public Sub SPDocumentoPostazioneElimina(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDPostazione As System.Guid, ByVal SIDDocumento As System.Guid)
        'routine 3.5.80
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' Example: 3.0.1 and 3.0.2 both delete through the 302 wrapper; 3.1.0 uses the 303
            ' wrapper.
            Case <= New Version(3, 0, 2)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                sp.SPDocumentoPostazioneElimina302(Server, DataBase, SIDOrganizzazione, SIDPostazione, SIDDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            Case < New Version(3, 5, 0)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                sp.SPDocumentoPostazioneElimina303(Server, DataBase, SIDOrganizzazione, SIDPostazione, SIDDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            Case Else
                Dim sp As New SP35(ConnectionTimeOut_internal)
                ' Only this band passes SwTestaDirittiEsecuzione, so on older databases the delete
                ' behaves the same whether the flag is True or False.
                sp.SPDocumentoPostazioneElimina350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDPostazione, SIDDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
        End Select
    End Sub
    ''' <summary>
    ''' Same version bands as SPDocumentoPostazioneCreaOModifica. The rights flag reaches SP35 only.
    ''' </summary>
    Public Sub SPDocumentoPostazioneModificaNome(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDPostazione As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String)
        'routine 3.5.80
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' The workstation rename follows the same band order as the workstation create and
            ' delete; the first matching case wins.
            Case <= New Version(3, 0, 2)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                sp.SPDocumentoPostazioneModificaNome302(Server, DataBase, SIDOrganizzazione, SIDPostazione, SIDDocumento, NomeDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            Case < New Version(3, 5, 0)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                sp.SPDocumentoPostazioneModificaNome303(Server, DataBase, SIDOrganizzazione, SIDPostazione, SIDDocumento, NomeDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            Case Else
                Dim sp As New SP35(ConnectionTimeOut_internal)
                ' The new name and the rights flag are the only additions over the delete's
                ' argument list in this band.
                sp.SPDocumentoPostazioneModificaNome350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDPostazione, SIDDocumento, NomeDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
        End Select
    End Sub


    ''' <summary>
    ''' Always makes two calls. The first runs with the rights check on. If it leaves error number
    ''' 23, the same routine runs again with the check off. Any other result, including a successful
    ''' first call, goes on to the Mia variant with the check off.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPDocumentoChiamataCreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento As Byte(), ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        ' The first attempt always asks for the rights check. On a database below 3.5.0 that flag
        ' is dropped by the older wrappers, so there True and False behave alike.
        SPDocumentoChiamataCreaOModifica(NomeServer, NomeDataBase, True, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
        ' This test relies on the error number left by the first call, so no other routing call
        ' may run between the first call and this check.
        If NumeroErroreProcedura = 23 Then
            ' The retry runs the same routine with the same arguments. The final error values
            ' therefore describe this second attempt, not the first.
            SPDocumentoChiamataCreaOModifica(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
        Else
            ' The Mia routine always goes to the 350 wrapper. On a database below 3.5.0, this
            ' second step therefore uses a different wrapper family than the first step did. The
            ' final error state comes from this call.
            SPDocumentoChiamataMiaCreaOModifica(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
        End If
    End Sub
    ''' <summary>
    ''' Five bands: below 3.0.0 goes to SP25, 3.0.0 through 3.0.1 and exactly 3.0.2 each have their
    ''' own SP30 wrapper, 3.0.3 up to below 3.5.0 goes to the 303 wrapper, and the rest go to SP35.
    ''' SwTestaDirittiEsecuzione, SIDTipoChiamata, TestoWorkinfo and SwPublic reach SP35 only.
    ''' </summary>
    Public Sub SPDocumentoChiamataCreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento As Byte(), ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        'routine 3.5.80
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Same lazy load as elsewhere; the version cached here also drives any later routing
            ' call on the instance.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' Versions below 3.0.0, for example 2.5.0, use SP25. Only the call-document routines
            ' have this band.
            Case < New Version(3, 0, 0)
                Dim sp As New SP25(ConnectionTimeOut_internal)
                ' The SP25 method has its own name but receives the same organization, year,
                ' number, document, name, link flag and content as the SP30 wrappers.
                sp.NuovoDocumentoInStoricoChiamate(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            Case New Version(3, 0, 0) To New Version(3, 0, 1)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                sp.SPDocumentoChiamataCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            ' This matches exactly 3.0.2 and nothing else, which only works because the Revision
            ' is removed when the version is cached.
            Case New Version(3, 0, 2)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                ' The 302 wrapper gets the same argument list as the 300 wrapper; only the wrapper
                ' method differs for this one version.
                sp.SPDocumentoChiamataCreaOModifica302(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            ' Reached only by versions from 3.0.3 up to 3.4.x, because all lower versions matched
            ' an earlier case.
            Case < New Version(3, 5, 0)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                ' Example: 3.2.0 and 3.4.9 land here, while 3.0.2 was already taken by the
                ' exact-match case above.
                sp.SPDocumentoChiamataCreaOModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            Case Else
                Dim sp As New SP35(ConnectionTimeOut_internal)
                ' The arguments are forwarded in the same order as this routine's own parameters.
                sp.SPDocumentoChiamataCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
        End Select
    End Sub
    ''' <summary>
    ''' Every schema version is sent to the SP35 Mia wrapper. The escalating routine calls this with
    ''' the rights check off.
    ''' </summary>
    Public Sub SPDocumentoChiamataMiaCreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento As Byte(), ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        'routine 3.5.80
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Loading the version here only fills the cache; the Select Case below has a single
            ' branch.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' Every version matches, so no version check separates the Mia call from the schema it
            ' runs against.
            Case Else
                Dim sp As New SP35(ConnectionTimeOut_internal)
                ' The rights flag is forwarded as given; the escalating routines always pass
                ' False.
                sp.SPDocumentoChiamataMiaCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
        End Select
    End Sub
    ''' <summary>
    ''' Same two-step sequence as EseguiProcessoAScalare_SPDocumentoChiamataCreaOModifica, but
    ''' through the _ASYNC routing methods.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPDocumentoChiamataCreaOModifica_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento As Byte(), ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        ' The _ASYNC routine keeps the same error-number handshake as the synchronous one, because
        ' every _ASYNC routing method also copies the wrapper's error values onto this instance.
        SPDocumentoChiamataCreaOModifica_ASYNC(NomeServer, NomeDataBase, True, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
        ' This reads the error number left by the first _ASYNC call, so it must stay directly
        ' after that call.
        If NumeroErroreProcedura = 23 Then
            ' The retry with the check off goes through the same _ASYNC router, so versions up to
            ' 3.0.2 still reach synchronous wrappers on this path.
            SPDocumentoChiamataCreaOModifica_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
        Else
            ' The Mia _ASYNC call ignores the version bands and always uses the SP35 wrapper. This
            ' is the same split as in the synchronous escalation.
            SPDocumentoChiamataMiaCreaOModifica_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
        End If
    End Sub
    ''' <summary>
    ''' Version bands match SPDocumentoChiamataCreaOModifica. Only the 3.0.3 to 3.4.x band and the
    ''' 3.5.0-and-later band call _ASYNC wrappers. Versions up to 3.0.2 use the same synchronous
    ''' wrappers as the non-async routine.
    ''' </summary>
    Public Sub SPDocumentoChiamataCreaOModifica_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento As Byte(), ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        'routine 3.5.80
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The _ASYNC routines share the instance's version cache with the synchronous
            ' routines.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case < New Version(3, 0, 0)
                Dim sp As New SP25(ConnectionTimeOut_internal)
                sp.NuovoDocumentoInStoricoChiamate(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            Case New Version(3, 0, 0) To New Version(3, 0, 1)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                ' Versions up to 3.0.2 call the same wrappers as SPDocumentoChiamataCreaOModifica,
                ' so a change to these branches needs the same change there.
                sp.SPDocumentoChiamataCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            ' The exact match on 3.0.2 relies on the same Revision trimming as the synchronous
            ' routine.
            Case New Version(3, 0, 2)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                sp.SPDocumentoChiamataCreaOModifica302(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            Case < New Version(3, 5, 0)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                ' In this band SP30 is asked for the 303_ASYNC method rather than the 303 method
                ' used by the synchronous router.
                sp.SPDocumentoChiamataCreaOModifica303_ASYNC(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            Case Else
                Dim sp As New SP35(ConnectionTimeOut_internal)
                ' The 350_ASYNC wrapper takes the same argument list as the synchronous 350
                ' wrapper.
                sp.SPDocumentoChiamataCreaOModifica350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
                ' The error values are read as soon as the wrapper call returns, and they become
                ' the number that the escalating _ASYNC routine tests.
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
        End Select
    End Sub
    ''' <summary>
    ''' Every schema version is sent to the SP35 Mia _ASYNC wrapper. The escalating _ASYNC routine
    ''' calls this with the rights check off.
    ''' </summary>
    Public Sub SPDocumentoChiamataMiaCreaOModifica_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento As Byte(), ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        'routine 3.5.80
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Same lazy version load; it only matters for later routing calls on this instance.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' SP35 is used for every version, including those below 3.5.0.
                Dim sp As New SP35(ConnectionTimeOut_internal)
                ' The escalating _ASYNC routine reaches this with the rights flag False; a direct
                ' caller may pass either value.
                sp.SPDocumentoChiamataMiaCreaOModifica350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, TestoWorkinfo, SwPublic)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
        End Select
    End Sub
    ''' <summary>
    ''' Same five version bands as SPDocumentoChiamataCreaOModifica. TestoWorkinfo, SwPublic,
    ''' SIDTipoChiamata and the rights flag reach SP35 only.
    ''' </summary>
    Public Sub SPDocumentoChiamataElimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As System.Guid, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        'routine 3.5.80
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The call-document delete shares the version cache with every other routine on this
            ' instance.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' A delete below 3.0.0 goes to the SP25 history method with only the organization,
            ' year, number and document.
            Case < New Version(3, 0, 0)
                Dim sp As New SP25(ConnectionTimeOut_internal)
                sp.EliminaDocumentoDaStoricoChiamate(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            ' 3.0.0 and 3.0.1, after trimming, use the 300 delete, which has the same band limits
            ' as the call-document create.
            Case New Version(3, 0, 0) To New Version(3, 0, 1)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                sp.SPDocumentoChiamataElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            ' The exact-match case for 3.0.2 depends on the cached version having no Revision.
            Case New Version(3, 0, 2)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                sp.SPDocumentoChiamataElimina302(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            ' Only 3.0.3 up to 3.4.x reach here, because every lower version matched an earlier
            ' case.
            Case < New Version(3, 5, 0)
                Dim sp As New SP30(ConnectionTimeOut_internal)
                sp.SPDocumentoChiamataElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDDocumento)
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
            Case Else
                Dim sp As New SP35(ConnectionTimeOut_internal)
                ' The 350 delete is the only one that receives the call type along with the rights
                ' flag; the older wrappers identify the call by organization, year and number.
                sp.SPDocumentoChiamataElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, TestoWorkinfo, SwPublic)
                ' As in every branch, the local wrapper's error state is copied to the instance
                ' before the wrapper goes out of scope.
                ImpostaValoriDiErrore(sp.ErroreProcedura, sp.DescrizioneErrore, sp.NumeroErroreProcedura)
        End Select
    End Sub

End Class

' Sends each public wrapper of the SP class to the helper object and method that match the schema
' version of the target database. Each method first makes sure a trimmed version (major, minor,
' build) is cached in VersioneRidottaDataBase_internal. It reads the full version through
' VersioneCompletaDatabase only while that cache is empty, and keeps the full value in
' VersioneCompletaDataBase_internal. It then picks a branch with Select Case: SP25 below 3.0.0,
' SP30 for 3.0.0 through 3.4.x, and SP35 from 3.5.0 on, while several operations have only the
' SP35 branch. Each branch builds a fresh helper with ConnectionTimeOut_internal, passes the
' caller's arguments on, and hands the helper's error flag, description and number to
' ImpostaValoriDiErrore, so callers read the outcome from this object. Because the cache is filled
' once per instance, the first server and database read decide the branch for every later call on
' that instance.
Imports LanleRix.Tools.LxDebugManager
Imports System.Data.SqlClient
Imports LanleRix.Datacenter.TabulaRasaDataEngineSpace
Imports LanleRix.Tools
Imports LanleRix.Tools.StringDB
Imports LanleRix.Tools.XMLConfig
Imports LanleRix.Utility.XMLType
Imports LanleRix.Config

Partial Public Class SP


    ''' <summary>
    ''' Forwards a coverage-period delete, keyed by organization, contract, coverage, day of week
    ''' and start and end time, to the helper for the database version. SwTestaDirittiEsecuzione and
    ''' SIDFornitore are passed on only in the 3.5.0+ branch. The older helpers receive the same key
    ''' without them.
    ''' </summary>
    Public Sub SPPeriodoDiCoperturaElimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFornitore As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDCopertura As System.Guid, ByVal GiornoDellaSettimana As Byte, ByVal OraInizio As Date, ByVal OraFine As Date)
        ' The cache is empty only until the first wrapper call on this instance. Later calls skip
        ' the database round trip and reuse the stored version, even when they pass a different
        ' server or database name.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Cases are tested from the top and the first match wins, so the open-ended Is < 3.5.0
        ' catches only what the earlier cases left. For example, 3.2.0 fails the < 3.0.0, the
        ' 3.0.0 To 3.0.1 and the 3.0.2 cases and goes to the 303 procedure. 3.5.0 and anything
        ' newer falls to Case Else.
        Select Case VersioneRidottaDataBase_internal
            ' Each Case body is its own scope, which is why the helper variable can be declared
            ' again in every branch. Databases below 3.0.0 use SP25, whose method takes neither
            ' the supplier id nor the rights-check flag.
            Case Is < New Version(3, 0, 0) : Dim sp1 As SP25
                sp1 = New SP25(ConnectionTimeOut_internal)
                sp1.EliminaPeriodoCopertura(NomeServer, NomeDataBase, SIDOrganizzazione, SIDContratto, SIDCopertura, GiornoDellaSettimana, OraInizio, OraFine)
                ' The helper keeps its outcome in its own properties. Copying them here is what
                ' exposes the result to callers of this class; without this, the outcome would be
                ' lost once the local helper goes out of scope.
                ImpostaValoriDiErrore(sp1.ErroreProcedura, sp1.DescrizioneErrore, sp1.NumeroErroreProcedura)

            ' To is inclusive at both ends, so 3.0.0 and 3.0.1 both take the 300 procedure.
            Case New Version(3, 0, 0) To New Version(3, 0, 1) : Dim sp2 As SP30
                sp2 = New SP30(ConnectionTimeOut_internal)
                sp2.SPPeriodoDiCoperturaElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDContratto, SIDCopertura, GiornoDellaSettimana, OraInizio, OraFine)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

            ' Only exactly 3.0.2 reaches this case, which relies on the revision having been
            ' trimmed above.
            Case New Version(3, 0, 2) : Dim sp2 As SP30
                sp2 = New SP30(ConnectionTimeOut_internal)
                sp2.SPPeriodoDiCoperturaElimina302(NomeServer, NomeDataBase, SIDOrganizzazione, SIDContratto, SIDCopertura, GiornoDellaSettimana, OraInizio, OraFine)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

            ' Reached by 3.0.3 up to any 3.4.x, because all lower versions were claimed by the
            ' cases above.
            Case Is < New Version(3, 5, 0) : Dim sp2 As SP30
                sp2 = New SP30(ConnectionTimeOut_internal)
                sp2.SPPeriodoDiCoperturaElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDContratto, SIDCopertura, GiornoDellaSettimana, OraInizio, OraFine)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

            ' From 3.5.0 on, the SP35 method also receives the rights-check flag and SIDFornitore,
            ' in addition to the key used by the older branches.
            Case Else : Dim sp2 As SP35
                sp2 = New SP35(ConnectionTimeOut_internal)
                sp2.SPPeriodoDiCoperturaElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFornitore, SIDContratto, SIDCopertura, GiornoDellaSettimana, OraInizio, OraFine)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

        End Select

    End Sub


    ''' <summary>
    ''' Forwards the ticket-server change for an organization to the helper for the database
    ''' version. NomeNuovoServer is passed on only in the two SP30 branches. SP25 and SP35 are
    ''' called with the organization alone.
    ''' </summary>
    Public Sub SPReplicaOrganizzazioneCambiaTicketServer(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal NomeNuovoServer As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Unlike SPPeriodoDiCoperturaElimina, 3.0.2 has no case of its own here. The 3.0.0 To
        ' 3.0.2 range sends it to the 300 procedure, and 3.0.3 through 3.4.x go to 303.
        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 0, 0) : Dim sp1 As SP25
                sp1 = New SP25(ConnectionTimeOut_internal)
                ' The SP25 method has its own name and receives no new server name.
                sp1.CambiaServerChiamate(NomeServer, NomeDataBase, SIDOrganizzazione)
                ImpostaValoriDiErrore(sp1.ErroreProcedura, sp1.DescrizioneErrore, sp1.NumeroErroreProcedura)

            Case New Version(3, 0, 0) To New Version(3, 0, 2) : Dim sp2 As SP30
                sp2 = New SP30(ConnectionTimeOut_internal)
                sp2.SPReplicaOrganizzazioneCambiaCallServer300(NomeServer, NomeDataBase, SIDOrganizzazione, NomeNuovoServer)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

            Case Is < New Version(3, 5, 0) : Dim sp2 As SP30
                sp2 = New SP30(ConnectionTimeOut_internal)
                sp2.SPReplicaOrganizzazioneCambiaCallServer303(NomeServer, NomeDataBase, SIDOrganizzazione, NomeNuovoServer)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

            Case Else : Dim sp2 As SP35
                sp2 = New SP35(ConnectionTimeOut_internal)
                ' The 3.5.0+ procedure takes the rights-check flag but not NomeNuovoServer.
                sp2.SPReplicaOrganizzazioneCambiaTicketServer350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

        End Select
    End Sub


    ''' <summary>
    ''' Forwards the Modifica form of the ticket-server change. Its three branches follow the same
    ''' version bands as the other ticket-server wrappers from 3.0.0 upward.
    ''' </summary>
    Public Sub SPReplicaOrganizzazioneCambiaTicketServerModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal NomeNuovoServer As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' There is no Is < 3.0.0 case. A database such as 2.5.0 fails the 3.0.0 To 3.0.2 range,
        ' then matches Is < 3.5.0, and is sent to the SP30 303 procedure.
        Select Case VersioneRidottaDataBase_internal
            Case New Version(3, 0, 0) To New Version(3, 0, 2) : Dim sp2 As SP30
                sp2 = New SP30(ConnectionTimeOut_internal)
                sp2.SPReplicaOrganizzazioneCambiaCallServerModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, NomeNuovoServer)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

            ' Besides 3.0.3 through 3.4.x, this branch also receives every version below 3.0.0, as
            ' traced above.
            Case Is < New Version(3, 5, 0) : Dim sp2 As SP30
                sp2 = New SP30(ConnectionTimeOut_internal)
                sp2.SPReplicaOrganizzazioneCambiaCallServerModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, NomeNuovoServer)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

            Case Else : Dim sp2 As SP35
                sp2 = New SP35(ConnectionTimeOut_internal)
                ' NomeNuovoServer is not forwarded from 3.5.0 on; only the organization and the
                ' rights-check flag go to SP35.
                sp2.SPReplicaOrganizzazioneCambiaTicketServerModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

        End Select
    End Sub


    ''' <summary>
    ''' Forwards the Sospensione form of the ticket-server change, with the same branch layout as
    ''' SPReplicaOrganizzazioneCambiaTicketServerModifica. As there, versions below 3.0.0 match Is
    ''' &lt; 3.5.0 and use the 303 procedure.
    ''' </summary>
    Public Sub SPReplicaOrganizzazioneCambiaTicketServerSospensione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal NomeNuovoServer As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The ranges are inclusive: 3.0.0, 3.0.1 and 3.0.2 all take the 300 procedure.
        Select Case VersioneRidottaDataBase_internal
            Case New Version(3, 0, 0) To New Version(3, 0, 2) : Dim sp2 As SP30
                sp2 = New SP30(ConnectionTimeOut_internal)
                sp2.SPReplicaOrganizzazioneCambiaCallServerSospensione300(NomeServer, NomeDataBase, SIDOrganizzazione, NomeNuovoServer)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

            Case Is < New Version(3, 5, 0) : Dim sp2 As SP30
                sp2 = New SP30(ConnectionTimeOut_internal)
                sp2.SPReplicaOrganizzazioneCambiaCallServerSospensione303(NomeServer, NomeDataBase, SIDOrganizzazione, NomeNuovoServer)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

            Case Else : Dim sp2 As SP35
                sp2 = New SP35(ConnectionTimeOut_internal)
                ' NomeNuovoServer is left out here, as in the other 3.5.0+ ticket-server calls.
                sp2.SPReplicaOrganizzazioneCambiaTicketServerSospensione350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

        End Select
    End Sub


    ''' <summary>
    ''' Forwards the Lavorazione form of the ticket-server change. It takes no new server name, and
    ''' every version is served by SP35.
    ''' </summary>
    Public Sub SPReplicaOrganizzazioneCambiaTicketServerLavorazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid)
        ' The version is still read and cached even though the Select below has one branch, so a
        ' first call through this method fills the cache that the other wrappers then reuse.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' With only Case Else, databases of every version, including those below 3.5.0, are sent
        ' to the 350 procedure.
        Select Case VersioneRidottaDataBase_internal
            Case Else : Dim sp2 As SP35
                sp2 = New SP35(ConnectionTimeOut_internal)
                sp2.SPReplicaOrganizzazioneCambiaTicketServerLavorazione350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

        End Select
    End Sub


    ''' <summary>
    ''' Forwards the hardware-server change for an organization, split the same way as the
    ''' ticket-server Modifica wrapper.
    ''' </summary>
    Public Sub SPReplicaOrganizzazioneCambiaHardwareServerModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal NomeNuovoServer As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' A version below 3.0.0 skips the range, matches Is < 3.5.0, and uses the 303 procedure.
        Select Case VersioneRidottaDataBase_internal
            Case New Version(3, 0, 0) To New Version(3, 0, 2) : Dim sp2 As SP30
                sp2 = New SP30(ConnectionTimeOut_internal)
                sp2.SPReplicaOrganizzazioneCambiaHardwareServerModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, NomeNuovoServer)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

            Case Is < New Version(3, 5, 0) : Dim sp2 As SP30
                sp2 = New SP30(ConnectionTimeOut_internal)
                sp2.SPReplicaOrganizzazioneCambiaHardwareServerModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, NomeNuovoServer)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

            Case Else : Dim sp2 As SP35
                sp2 = New SP35(ConnectionTimeOut_internal)
                ' From 3.5.0 on, the new server name is not forwarded; the call carries the
                ' rights-check flag and the organization.
                sp2.SPReplicaOrganizzazioneCambiaHardwareServerModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

        End Select
    End Sub


    ''' <summary>
    ''' Forwards the replica status change for an organization across all four version bands: SP25
    ''' below 3.0.0, the SP30 300 procedure for 3.0.0 through 3.0.2, the SP30 303 procedure up to
    ''' 3.4.x, and SP35 from 3.5.0.
    ''' </summary>
    Public Sub SPReplicaOrganizzazioneCambiaStatus(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 0, 0) : Dim sp1 As SP25
                sp1 = New SP25(ConnectionTimeOut_internal)
                ' SP25 exposes this operation under its own method name and takes only server,
                ' database and organization.
                sp1.CambiaStatusReplica(NomeServer, NomeDataBase, SIDOrganizzazione)
                ImpostaValoriDiErrore(sp1.ErroreProcedura, sp1.DescrizioneErrore, sp1.NumeroErroreProcedura)

            Case New Version(3, 0, 0) To New Version(3, 0, 2) : Dim sp2 As SP30
                sp2 = New SP30(ConnectionTimeOut_internal)
                sp2.SPReplicaOrganizzazioneCambiaStatus300(NomeServer, NomeDataBase, SIDOrganizzazione)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

            Case Is < New Version(3, 5, 0) : Dim sp2 As SP30
                sp2 = New SP30(ConnectionTimeOut_internal)
                sp2.SPReplicaOrganizzazioneCambiaStatus303(NomeServer, NomeDataBase, SIDOrganizzazione)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

            Case Else : Dim sp2 As SP35
                sp2 = New SP35(ConnectionTimeOut_internal)
                sp2.SPReplicaOrganizzazioneCambiaStatus350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

        End Select
    End Sub


    ''' <summary>
    ''' Forwards a call type's fields to SP35: code, description, disabled flag, icon bytes, the
    ''' automatic reference-year switch with the current year, and the public flag. The organization
    ''' and call-type id identify the record to create or change.
    ''' </summary>
    Public Sub SPTipoChiamataCreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal CodiceTipoChiamata As String, ByVal DescrizioneTipoChiamata As String, ByVal SwDisabled As Boolean, ByVal TipoIcona As Byte(), ByVal ModificaAnnoRiferimentoAutomaticamente As Boolean, ByVal AnnoriferimentoCorrente As Int16, ByVal SwPublic As Boolean)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Case Else is the only branch, so the 350 procedure is called at every database version.
        Select Case VersioneRidottaDataBase_internal
            Case Else : Dim sp2 As SP35
                sp2 = New SP35(ConnectionTimeOut_internal)
                ' All arguments pass through unchanged, TipoIcona and AnnoriferimentoCorrente
                ' included, so checks on icon size, a Nothing icon or the year range are left to
                ' the SP35 method.
                sp2.SPTipoChiamataCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, CodiceTipoChiamata, DescrizioneTipoChiamata, SwDisabled, TipoIcona, ModificaAnnoRiferimentoAutomaticamente, AnnoriferimentoCorrente, SwPublic)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

        End Select
    End Sub

    ''' <summary>
    ''' Forwards the removal of a call type, identified by organization and call-type id, to SP35 at
    ''' every version.
    ''' </summary>
    Public Sub SPTipoChiamataElimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Else : Dim sp2 As SP35
                sp2 = New SP35(ConnectionTimeOut_internal)
                sp2.SPTipoChiamataElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

        End Select
    End Sub

    ''' <summary>
    ''' Forwards up to three problem-type ids to be linked to a call type as authorized. The three
    ''' ids travel together in a single SP35 call, whatever the database version.
    ''' </summary>
    Public Sub SPTipoChiamataAggiungiTipoProblemaAutorizzato(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Else : Dim sp2 As SP35
                sp2 = New SP35(ConnectionTimeOut_internal)
                ' Handling of repeated ids or unused slots among the three problem types is left
                ' to the SP35 method; they are forwarded as received.
                sp2.SPTipoChiamataAggiungiTipoProblemaAutorizzato350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

        End Select
    End Sub

    ''' <summary>
    ''' Counterpart of SPTipoChiamataAggiungiTipoProblemaAutorizzato for unlinking, with the same
    ''' three ids and the same single SP35 branch.
    ''' </summary>
    Public Sub SPTipoChiamataRimuoviTipoProblemaAutorizzato(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Else : Dim sp2 As SP35
                sp2 = New SP35(ConnectionTimeOut_internal)
                sp2.SPTipoChiamataRimuoviTipoProblemaAutorizzato350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

        End Select
    End Sub

    ''' <summary>
    ''' Forwards an operator login to be added. Below 3.0.0 this goes to the SP25 NuovaLogin method,
    ''' and only the 3.5.0+ branch receives the rights-check flag.
    ''' </summary>
    Public Sub SPUtenteNTAggiungi(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal LoginOperatore As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 0, 0) : Dim sp1 As SP25
                sp1 = New SP25(ConnectionTimeOut_internal)
                ' LoginOperatore is passed through unchanged; any format rules for it are applied
                ' by the helper, not here.
                sp1.NuovaLogin(NomeServer, NomeDataBase, LoginOperatore)
                ImpostaValoriDiErrore(sp1.ErroreProcedura, sp1.DescrizioneErrore, sp1.NumeroErroreProcedura)

            ' 3.0.2 shares the 300 procedure with 3.0.0 and 3.0.1. Versions from 3.0.3 up to 3.4.x
            ' fall to 303 below.
            Case New Version(3, 0, 0) To New Version(3, 0, 2) : Dim sp2 As SP30
                sp2 = New SP30(ConnectionTimeOut_internal)
                sp2.SPUtenteNTAggiungi300(NomeServer, NomeDataBase, LoginOperatore)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

            Case Is < New Version(3, 5, 0) : Dim sp2 As SP30
                sp2 = New SP30(ConnectionTimeOut_internal)
                sp2.SPUtenteNTAggiungi303(NomeServer, NomeDataBase, LoginOperatore)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

            Case Else : Dim sp2 As SP35
                sp2 = New SP35(ConnectionTimeOut_internal)
                sp2.SPUtenteNTAggiungi350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, LoginOperatore)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

        End Select
    End Sub

    ''' <summary>
    ''' Forwards an operator login to be removed, using the same four version bands as
    ''' SPUtenteNTAggiungi. Here SP25's method is CancellaLogin.
    ''' </summary>
    Public Sub SPUtenteNTRimuovi(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal LoginOperatore As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 0, 0) : Dim sp1 As SP25
                sp1 = New SP25(ConnectionTimeOut_internal)
                sp1.CancellaLogin(NomeServer, NomeDataBase, LoginOperatore)
                ImpostaValoriDiErrore(sp1.ErroreProcedura, sp1.DescrizioneErrore, sp1.NumeroErroreProcedura)

            Case New Version(3, 0, 0) To New Version(3, 0, 2) : Dim sp2 As SP30
                sp2 = New SP30(ConnectionTimeOut_internal)
                sp2.SPUtenteNTRimuovi300(NomeServer, NomeDataBase, LoginOperatore)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

            Case Is < New Version(3, 5, 0) : Dim sp2 As SP30
                sp2 = New SP30(ConnectionTimeOut_internal)
                sp2.SPUtenteNTRimuovi303(NomeServer, NomeDataBase, LoginOperatore)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

            ' Only from 3.5.0 does the helper also get SwTestaDirittiEsecuzione; the older
            ' branches pass server, database and login.
            Case Else : Dim sp2 As SP35
                sp2 = New SP35(ConnectionTimeOut_internal)
                sp2.SPUtenteNTRimuovi350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, LoginOperatore)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

        End Select
    End Sub


    ''' <summary>
    ''' Forwards the fields of a first-level support group type (id, description, disabled flag and
    ''' notes) for an organization. SP35 handles it at every version.
    ''' </summary>
    Public Sub SPTipoGruppoSupporto1CreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal DescrizioneTipoGruppoSupporto1 As String, ByVal SwDisabled As Boolean, ByVal NoteTipoGruppoSupporto1 As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' A single Case Else means the cached version does not change the target here.
        Select Case VersioneRidottaDataBase_internal
            Case Else : Dim sp2 As SP35
                sp2 = New SP35(ConnectionTimeOut_internal)
                sp2.SPTipoGruppoSupporto1CreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, SwDisabled, NoteTipoGruppoSupporto1)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

        End Select
    End Sub

    ''' <summary>
    ''' Forwards the removal of a first-level support group type by organization and id, through
    ''' SP35 only.
    ''' </summary>
    Public Sub SPTipoGruppoSupporto1Elimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Else : Dim sp2 As SP35
                sp2 = New SP35(ConnectionTimeOut_internal)
                sp2.SPTipoGruppoSupporto1Elimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoGruppoSupporto1)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

        End Select
    End Sub


    ''' <summary>
    ''' A second-level support group type carries its first-level parent id as well as its own, and
    ''' both reach SP35 unchanged, along with description, disabled flag and notes.
    ''' </summary>
    Public Sub SPTipoGruppoSupporto2CreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal DescrizioneTipoGruppoSupporto2 As String, ByVal SwDisabled As Boolean, ByVal NoteTipoGruppoSupporto2 As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Else : Dim sp2 As SP35
                sp2 = New SP35(ConnectionTimeOut_internal)
                sp2.SPTipoGruppoSupporto2CreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, SwDisabled, NoteTipoGruppoSupporto2)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

        End Select
    End Sub

    ''' <summary>
    ''' Removing a second-level type passes both the parent id and its own id, in that order, to the
    ''' single SP35 branch.
    ''' </summary>
    Public Sub SPTipoGruppoSupporto2Elimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' As in the other SP35-only wrappers, the version check still runs but every value reaches
        ' this Case Else.
        Select Case VersioneRidottaDataBase_internal
            Case Else : Dim sp2 As SP35
                sp2 = New SP35(ConnectionTimeOut_internal)
                sp2.SPTipoGruppoSupporto2Elimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2)
                ImpostaValoriDiErrore(sp2.ErroreProcedura, sp2.DescrizioneErrore, sp2.NumeroErroreProcedura)

        End Select

    End Sub
End Class

' Opens a saved console file by its extension and hands what the file readers return to the window
' routine that matches both the object or list kind and the database version band.
' BandaVersioneDataBase turns a Version into the band number that every dispatch below switches
' on. PartiQueryElenco350 cuts an older saved select and count into the DISTINCT flag, FROM and
' WHERE parts that the 3.5 list windows take. Readers fill the caller's locals by reference, so
' the locals are initialised first and stay empty when a reader leaves them alone. For objects the
' band comes from the live database; for queries it comes from the version the query reader
' returns.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura

Partial Module ModuloInizio

    ''' <summary>
    ''' Version band of the list windows: 250 below 3.0.0, 300 for 3.0.0, 301 for 3.0.1, 302 for
    ''' 3.0.2 and 3.0.3, 350 for 3.5.0, 351 for any other version.
    ''' </summary>
    Public Function BandaVersioneDataBase(ByVal Versione As Version) As Integer
        Select Case Versione
            Case Is < New Version(3, 0, 0) : Return 250
            Case New Version(3, 0, 0) : Return 300
            Case New Version(3, 0, 1) : Return 301
            Case New Version(3, 0, 2), New Version(3, 0, 3) : Return 302
            Case New Version(3, 5, 0) : Return 350
            Case Else : Return 351
        End Select
    End Function

    ''' <summary>
    ''' The 3.5 lists that mail an .lxq (workstations, local administrators, services) build their select from
    ''' their own columns and take the FROM, JOIN and WHERE parts. The count holds those parts after its select
    ''' (administrators, services); the workstation lists read the selected row just before mailing, which
    ''' leaves their count bare and their query limited to that workstation. The parts come from the first of
    ''' the two that has a FROM: FROM (with the joins) up to its first " where ", WHERE from there on;
    ''' DISTINCT as in its select.
    ''' </summary>
    Private Sub PartiQueryElenco350(ByVal StringaQuerySQL As String, ByVal StringaCountSQL As String, ByRef SwSelectWithDistinct As Boolean, ByRef StringaFromSQL As String, ByRef StringaWhereSQL As String)
        ' The count string is preferred; the select is used only when the count holds no " from ",
        ' matched case-insensitively with a space on both sides.
        Dim Fonte As String = If(InStr(1, StringaCountSQL, " from ", CompareMethod.Text) > 0, StringaCountSQL, StringaQuerySQL)
        Dim InizioFrom As Integer = InStr(1, Fonte, " from ", CompareMethod.Text)
        ' With no FROM in either string the ByRef outputs keep what the caller passed in, which in
        ' CaricaFileOggettoXML is False and empty strings.
        If InizioFrom = 0 Then Return
        ' The search for the WHERE starts at the FROM, so a " where " inside the select list is
        ' skipped. Example: in "select a from T where b=1" the FROM starts at position 9 and the
        ' WHERE at 16.
        Dim InizioWhere As Integer = InStr(InizioFrom, Fonte, " where ", CompareMethod.Text)
        ' With no WHERE the end is set one past the last character, so the FROM part runs to the
        ' end of the string and Mid from Len + 1 gives an empty WHERE.
        If InizioWhere = 0 Then InizioWhere = Len(Fonte) + 1
        ' Only the text before the FROM is searched, so a DISTINCT inside a join or in the WHERE
        ' does not set the flag.
        SwSelectWithDistinct = InStr(1, Left(Fonte, InizioFrom), "distinct", CompareMethod.Text) > 0
        ' Both parts keep their leading space and keyword: in the example the FROM is " from T"
        ' and the WHERE is " where b=1", so they can be joined back exactly as they were cut.
        StringaFromSQL = Mid(Fonte, InizioFrom, InizioWhere - InizioFrom)
        StringaWhereSQL = Mid(Fonte, InizioWhere)
    End Sub

    ''' <summary>
    ''' Opens a file saved by the console (File > Open and the Query menu): an object (.lxo) opens
    ''' its list window, a query (.lxq, .lxq2) opens the list it was saved from, a configuration
    ''' (.lxc) is imported into the current user's settings. A file the readers reject opens nothing.
    ''' </summary>
    Public Sub CaricaFileOggettoXML(ByVal PercorsoENomeFile As String, ByRef ProgressBarCaricamentoDati As ProgressBar, ByRef FinestraChiamante As Form, ByRef PuntatoreStruttura As Asset)
        ' Every reader argument is a local passed ByRef; the strings start empty so that any part
        ' a reader or PartiQueryElenco350 does not fill reaches the windows as "" rather than
        ' Nothing.
        Dim NomeServer As String = "", NomeDataBase As String = "", Titolo As String = ""
        Dim Versione As Version = Nothing, VersioneOriginaria As Version = Nothing
        Dim SIDOrganizzazione, SIDOggetto, SIDPostazione, SIDHardware, SIDTipoChiamata, SIDServizioEnterprise, SIDFornitore, SIDContratto As Guid
        Dim Anno As Short, Numero As Integer
        Dim SwIsHardware, SwIncludiScarico, SwDistinct As Boolean
        Dim Q, C, Q1, C1, Q2, C2, Dove As String
        Dim F, J, W, F1, J1, W1, F2, J2, W2, FM, JM, WM As String
        Q = "" : C = "" : Q1 = "" : C1 = "" : Q2 = "" : C2 = "" : Dove = ""
        F = "" : J = "" : W = "" : F1 = "" : J1 = "" : W1 = "" : F2 = "" : J2 = "" : W2 = "" : FM = "" : JM = "" : WM = ""

        ' The extension is lowercased, so ".LXO" and ".lxo" take the same path; an extension not
        ' listed here matches no case and nothing opens.
        Select Case LCase(System.IO.Path.GetExtension(PercorsoENomeFile))
            Case ".lxc"
                ' A configuration needs no server or database, so this branch returns before any
                ' reader runs.
                ModuloChiaviRegistro.ImportaConfigurazioneChiaveCurrentUserSoftwareGarbevoDaFileXML(PercorsoENomeFile)
                Return
            Case ".lxo"
                Dim Tipo As TipiOggettoXML = RestituisciOggettoLXO(PercorsoENomeFile, Versione, NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazione, SIDHardware, SIDTipoChiamata, Anno, Numero, SIDServizioEnterprise, SIDFornitore, SIDContratto)
                ' Exit Select leaves the extension Select and no code follows it, so the sub ends
                ' without opening a window.
                If Tipo = TipiOggettoXML.NON_RICONOSCIUTO Then Exit Select
                ' The version the reader returned is replaced by the one the SP object reads from
                ' the named server and database, using the configured connection timeout, so the
                ' band follows the database as it is now and not the file.
                Versione = New SP(ChiaviRegistro_public.ConnectionTimeOut).VersioneRidottaDatabase(NomeServer, NomeDataBase)
                Dim Banda As Integer = BandaVersioneDataBase(Versione)
                Select Case Tipo
                    Case TipiOggettoXML.CHIAMATA
                        ' Calls for 3.0.0 and 3.0.1 share one window; from 3.5 on, the window also
                        ' takes the call-type SID and the structure pointer.
                        Select Case Banda
                            Case 250 : MostraOggettoChiamata250(NomeServer, NomeDataBase, Versione, SIDOrganizzazione, Anno, Numero, ProgressBarCaricamentoDati)
                            Case 300, 301 : MostraOggettoChiamata300(NomeServer, NomeDataBase, Versione, SIDOrganizzazione, Anno, Numero, ProgressBarCaricamentoDati)
                            Case 302 : MostraOggettoChiamata302(NomeServer, NomeDataBase, Versione, SIDOrganizzazione, Anno, Numero, ProgressBarCaricamentoDati)
                            Case 350 : MostraOggettoChiamata350(NomeServer, NomeDataBase, Versione, SIDOrganizzazione, SIDTipoChiamata, Anno, Numero, ProgressBarCaricamentoDati, PuntatoreStruttura)
                            Case Else : MostraOggettoChiamata351(NomeServer, NomeDataBase, Versione, SIDOrganizzazione, SIDTipoChiamata, Anno, Numero, ProgressBarCaricamentoDati, PuntatoreStruttura)
                        End Select
                    Case TipiOggettoXML.POSTAZIONE
                        ' Unlike calls and hardware, each band has its own workstation window.
                        Select Case Banda
                            Case 250 : MostraOggettoPostazione250(NomeServer, NomeDataBase, Versione, SIDOrganizzazione, SIDPostazione, FinestraChiamante, PuntatoreStruttura, ProgressBarCaricamentoDati)
                            Case 300 : MostraOggettoPostazione300(NomeServer, NomeDataBase, Versione, SIDOrganizzazione, SIDPostazione, FinestraChiamante, PuntatoreStruttura, ProgressBarCaricamentoDati)
                            Case 301 : MostraOggettoPostazione301(NomeServer, NomeDataBase, Versione, SIDOrganizzazione, SIDPostazione, FinestraChiamante, PuntatoreStruttura, ProgressBarCaricamentoDati)
                            Case 302 : MostraOggettoPostazione302(NomeServer, NomeDataBase, Versione, SIDOrganizzazione, SIDPostazione, FinestraChiamante, PuntatoreStruttura, ProgressBarCaricamentoDati)
                            Case 350 : MostraOggettoPostazione350(NomeServer, NomeDataBase, Versione, SIDOrganizzazione, SIDPostazione, FinestraChiamante, PuntatoreStruttura, ProgressBarCaricamentoDati)
                            Case Else : MostraOggettoPostazione351(NomeServer, NomeDataBase, Versione, SIDOrganizzazione, SIDPostazione, FinestraChiamante, PuntatoreStruttura, ProgressBarCaricamentoDati)
                        End Select
                    Case TipiOggettoXML.HARDWARE
                        ' Band 350 and every later band share the 350 hardware window through Case
                        ' Else.
                        Select Case Banda
                            Case 250 : MostraOggettoHardware250(NomeServer, NomeDataBase, Versione, SIDOrganizzazione, SIDHardware, FinestraChiamante, PuntatoreStruttura, ProgressBarCaricamentoDati)
                            Case 300, 301 : MostraOggettoHardware300(NomeServer, NomeDataBase, Versione, SIDOrganizzazione, SIDHardware, FinestraChiamante, PuntatoreStruttura, ProgressBarCaricamentoDati)
                            Case 302 : MostraOggettoHardware302(NomeServer, NomeDataBase, Versione, SIDOrganizzazione, SIDHardware, FinestraChiamante, PuntatoreStruttura, ProgressBarCaricamentoDati)
                            Case Else : MostraOggettoHardware350(NomeServer, NomeDataBase, Versione, SIDOrganizzazione, SIDHardware, FinestraChiamante, PuntatoreStruttura, ProgressBarCaricamentoDati)
                        End Select
                    ' These three kinds have only a 3.5 window, which opens whatever the band; a
                    ' kind not listed in this Select opens nothing.
                    Case TipiOggettoXML.SERVIZIO_ENTERPRISE
                        MostraOggettoServizioEnterprise350(NomeServer, NomeDataBase, Versione, SIDOrganizzazione, SIDServizioEnterprise, FinestraChiamante, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipiOggettoXML.FORNITORE
                        MostraOggettoFornitore350(NomeServer, NomeDataBase, Versione, SIDOrganizzazione, SIDFornitore, FinestraChiamante, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipiOggettoXML.CONTRATTO
                        MostraOggettoContratto350(NomeServer, NomeDataBase, Versione, SIDOrganizzazione, SIDContratto, FinestraChiamante, PuntatoreStruttura, ProgressBarCaricamentoDati)
                End Select
                Return
            Case ".lxq"
                Dim Tipo As TipoQuerySQL = RestituisciOggettoLXQ(PercorsoENomeFile, Versione, VersioneOriginaria, NomeServer, NomeDataBase, Q, C, Q1, C1, Q2, C2, Dove, SwIsHardware, SwIncludiScarico, SIDOrganizzazione, SIDHardware, Titolo)
                If Tipo = TipoQuerySQL.NON_RICONOSCIUTO Then Exit Select
                ' Unlike the .lxo path, the band comes from the version the query reader returned,
                ' with no call to the database.
                Dim Banda As Integer = BandaVersioneDataBase(Versione)
                ' The split runs for every list kind, though only the 3.5 workstation,
                ' administrator and service windows read SwDistinct, F and W. J is not filled by
                ' it and stays empty, because the joins are kept inside F.
                PartiQueryElenco350(Q, C, SwDistinct, F, W)
                Select Case Tipo
                    Case TipoQuerySQL.ELENCO_CHIAMATE
                        ' Only band 250 has its own call window; every other band, 3.5 included,
                        ' opens the 300 window with the raw select and count strings.
                        If Banda = 250 Then MostraQueryChiamate250(NomeServer, NomeDataBase, Versione, C, C1, C2, Q, Q1, Q2, Titolo, ProgressBarCaricamentoDati) Else MostraQueryChiamate300(NomeServer, NomeDataBase, Versione, C, C1, C2, Q, Q1, Q2, Titolo, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_POSTAZIONI
                        Select Case Banda
                            ' Bands up to 302 take the raw count and select; 350 and later take
                            ' the split parts instead.
                            Case 250 : MostraQueryPostazioni250(NomeServer, NomeDataBase, Versione, C, Q, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                            Case 300 : MostraQueryPostazioni300(NomeServer, NomeDataBase, Versione, C, Q, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                            Case 301 : MostraQueryPostazioni301(NomeServer, NomeDataBase, Versione, C, Q, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                            Case 302 : MostraQueryPostazioni302(NomeServer, NomeDataBase, Versione, C, Q, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                            Case 350 : MostraQueryPostazioni350(NomeServer, NomeDataBase, SwDistinct, F, J, W, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                            Case Else : MostraQueryPostazioni351(NomeServer, NomeDataBase, SwDistinct, F, J, W, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                        End Select
                    Case TipoQuerySQL.ELENCO_HARDWARE
                        Select Case Banda
                            ' Bands 302, 350 and 351 all open the 302 hardware window.
                            Case 250 : MostraQueryHardware250(NomeServer, NomeDataBase, Versione, C, Q, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                            Case 300, 301 : MostraQueryHardware300(NomeServer, NomeDataBase, Versione, C, Q, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                            Case Else : MostraQueryHardware302(NomeServer, NomeDataBase, Versione, C, Q, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                        End Select
                    Case TipoQuerySQL.ELENCO_APPLICAZIONI_SOFTWARE
                        ' The component lists ignore the band; Dove, the SwIncludiScarico and
                        ' SwIsHardware switches and the organisation and hardware SIDs pass
                        ' through as the reader filled them.
                        MostraQueryComponentiSoftwarePerOggettiHardware250(NomeServer, NomeDataBase, Versione, C, Q, SwIncludiScarico, SwIsHardware, Dove, SIDOrganizzazione, SIDHardware, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_APPLICAZIONI_SOFTWARE_PER_SERVIZI_ENTERPRISE
                        MostraQueryComponentiSoftwarePerServiziEnterprise302(NomeServer, NomeDataBase, Versione, C, Q, SwIncludiScarico, SwIsHardware, Dove, SIDOrganizzazione, SIDHardware, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_COMPONENTI_HARDWARE
                        MostraQueryComponentiHardwarePerOggettiHardware250(NomeServer, NomeDataBase, Versione, C, Q, SwIncludiScarico, SwIsHardware, Dove, SIDOrganizzazione, SIDHardware, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_COMPONENTI_HARDWARE_PER_SERVIZI_ENTERPRISE
                        MostraQueryComponentiHardwarePerServiziEnterprise302(NomeServer, NomeDataBase, Versione, C, Q, SwIncludiScarico, SwIsHardware, Dove, SIDOrganizzazione, SIDHardware, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_AMMINISTRATORI_LOCALI
                        ' FM and JM are not filled on this path and reach the window empty, while
                        ' Dove takes the slot that the .lxq2 path gives to WM.
                        MostraQueryAmministratoriLocaliPerOggettiHardware350(NomeServer, NomeDataBase, Versione, SwDistinct, F, J, W, SwIncludiScarico, SwIsHardware, FM, JM, Dove, SIDOrganizzazione, SIDHardware, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_AMMINISTRATORI_LOCALI_PER_SERVIZI_ENTERPRISE
                        MostraQueryAmministratoriLocaliPerServiziEnterprise350(NomeServer, NomeDataBase, Versione, SwDistinct, F, J, W, SwIncludiScarico, SwIsHardware, FM, JM, Dove, SIDOrganizzazione, SIDHardware, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_SERVIZI_DEMONI
                        MostraQueryServiziDemoniPerOggettiHardware350(NomeServer, NomeDataBase, Versione, SwDistinct, F, J, W, SwIncludiScarico, SwIsHardware, FM, JM, Dove, SIDOrganizzazione, SIDHardware, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_SERVIZI_DEMONI_PER_SERVIZI_ENTERPRISE
                        MostraQueryServiziDemoniPerServiziEnterprise350(NomeServer, NomeDataBase, Versione, SwDistinct, F, J, W, SwIncludiScarico, SwIsHardware, FM, JM, Dove, SIDOrganizzazione, SIDHardware, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    ' Kinds without a branch here, such as ELENCO_SERVIZI_ENTERPRISE, open
                    ' nothing.
                    Case Else : Exit Select
                End Select
                Return
            Case ".lxq2"
                ' The .lxq2 reader returns DISTINCT and the FROM, JOIN and WHERE parts already
                ' split, for F, J, W and for the 1, 2 and M sets, so no PartiQueryElenco350 call
                ' is needed.
                Dim Tipo As TipoQuerySQL = RestituisciOggettoLXQ2(PercorsoENomeFile, Versione, VersioneOriginaria, NomeServer, NomeDataBase, SwDistinct, F, J, W, F1, J1, W1, F2, J2, W2, FM, JM, WM, SwIsHardware, SwIncludiScarico, SIDOrganizzazione, SIDHardware, Titolo)
                If Tipo = TipoQuerySQL.NON_RICONOSCIUTO Then Exit Select
                Select Case Tipo
                    Case TipoQuerySQL.ELENCO_CHIAMATE
                        ' Only band 350 opens the 350 window; any other band, older ones included,
                        ' opens the 351 window.
                        If BandaVersioneDataBase(Versione) = 350 Then MostraQueryChiamate350(NomeServer, NomeDataBase, Versione, SwDistinct, F, J, W, F1, J1, W1, F2, J2, W2, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati) Else MostraQueryChiamate351(NomeServer, NomeDataBase, Versione, SwDistinct, F, J, W, F1, J1, W1, F2, J2, W2, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_POSTAZIONI
                        If BandaVersioneDataBase(Versione) = 350 Then MostraQueryPostazioni350(NomeServer, NomeDataBase, SwDistinct, F, J, W, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati) Else MostraQueryPostazioni351(NomeServer, NomeDataBase, SwDistinct, F, J, W, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_HARDWARE
                        ' The remaining kinds have one window each and ignore the band; the
                        ' component, administrator and service lists here pass WM where the .lxq
                        ' path passes Dove.
                        MostraQueryHardware350(NomeServer, NomeDataBase, Versione, SwDistinct, F, J, W, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_SERVIZI_ENTERPRISE
                        MostraQueryServiziEnterprise350(NomeServer, NomeDataBase, SwDistinct, F, J, W, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_FORNITORI
                        MostraQueryFornitori350(NomeServer, NomeDataBase, SwDistinct, F, J, W, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_CONTRATTI
                        MostraQueryContratti350(NomeServer, NomeDataBase, SwDistinct, F, J, W, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_APPLICAZIONI_SOFTWARE
                        MostraQueryComponentiSoftwarePerOggettiHardware350(NomeServer, NomeDataBase, Versione, SwDistinct, F, J, W, SwIncludiScarico, SwIsHardware, FM, JM, WM, SIDOrganizzazione, SIDHardware, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_APPLICAZIONI_SOFTWARE_PER_SERVIZI_ENTERPRISE
                        MostraQueryComponentiSoftwarePerServiziEnterprise350(NomeServer, NomeDataBase, Versione, SwDistinct, F, J, W, SwIncludiScarico, SwIsHardware, FM, JM, WM, SIDOrganizzazione, SIDHardware, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_COMPONENTI_HARDWARE
                        MostraQueryComponentiHardwarePerOggettiHardware350(NomeServer, NomeDataBase, Versione, SwDistinct, F, J, W, SwIncludiScarico, SwIsHardware, FM, JM, WM, SIDOrganizzazione, SIDHardware, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_COMPONENTI_HARDWARE_PER_SERVIZI_ENTERPRISE
                        MostraQueryComponentiHardwarePerServiziEnterprise350(NomeServer, NomeDataBase, Versione, SwDistinct, F, J, W, SwIncludiScarico, SwIsHardware, FM, JM, WM, SIDOrganizzazione, SIDHardware, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_AMMINISTRATORI_LOCALI
                        MostraQueryAmministratoriLocaliPerOggettiHardware350(NomeServer, NomeDataBase, Versione, SwDistinct, F, J, W, SwIncludiScarico, SwIsHardware, FM, JM, WM, SIDOrganizzazione, SIDHardware, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_AMMINISTRATORI_LOCALI_PER_SERVIZI_ENTERPRISE
                        MostraQueryAmministratoriLocaliPerServiziEnterprise350(NomeServer, NomeDataBase, Versione, SwDistinct, F, J, W, SwIncludiScarico, SwIsHardware, FM, JM, WM, SIDOrganizzazione, SIDHardware, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_SERVIZI_DEMONI
                        MostraQueryServiziDemoniPerOggettiHardware350(NomeServer, NomeDataBase, Versione, SwDistinct, F, J, W, SwIncludiScarico, SwIsHardware, FM, JM, WM, SIDOrganizzazione, SIDHardware, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case TipoQuerySQL.ELENCO_SERVIZI_DEMONI_PER_SERVIZI_ENTERPRISE
                        MostraQueryServiziDemoniPerServiziEnterprise350(NomeServer, NomeDataBase, Versione, SwDistinct, F, J, W, SwIncludiScarico, SwIsHardware, FM, JM, WM, SIDOrganizzazione, SIDHardware, Titolo, PuntatoreStruttura, ProgressBarCaricamentoDati)
                    Case Else : Exit Select
                End Select
                Return
        End Select
    End Sub

End Module

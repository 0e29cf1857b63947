' Supplies a print-preview form with description texts that are read from the database on demand,
' and handles page navigation in the preview. Each RecuperaDatiIniziali_ method guards one lookup
' with its own loaded flag, so the first call runs the read and later calls return at once. Every
' read uses the shared connection fields (server, database, timeout, and in some cases the
' database version) and the organisation SID. Every read is also keyed by SID fields of the form,
' so those keys must be set before the first call: a later change is not picked up unless the
' matching flag is cleared. The mouse-wheel handler moves StartPage, and
' VisualizzaNumeroPaginaCorrente then refreshes the navigation buttons and the page label.
Imports System.Drawing.Printing
Imports LanleRix.Utility.AccessoDati
Imports LanleRix.Utility.LetturaOggettiEValori
Imports LanleRix.Utility.SqlClient
Imports LanleRix.Utility.Versioni

Partial Public Class FormAnteprimaDiStampa
    Inherits System.Windows.Forms.Form

#Region "Variabili/parametri dichiarate all'interno..."

#End Region

#Region "Variabili/parametri esterni"

    'ST_ ------------------------------------------------------------------------
    'ESO_ ------------------------------------------------------------------------
    'STC_ ------------------------------------------------------------------------
#End Region

#Region "Funzioni di utilità"
    ''' <summary>
    ''' Runs the Flag3 lookup at most once per flag cycle. The flag is raised before the read, so if
    ''' LeggiDescrizioneFlag3 throws, the exception reaches the caller and later calls skip the read
    ''' until the flag is set back to False. The method assigns nothing itself, so any value in
    ''' ST_DescrizioneFlag3_internal afterwards comes from the call.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_TipiFlag3()
        If Not ST_SwDatiCaricati_TipiFlag3_internal Then
            ST_SwDatiCaricati_TipiFlag3_internal = True
            LeggiDescrizioneFlag3(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, ST_SIDFlag3_internal, ST_DescrizioneFlag3_internal)
        End If
    End Sub
    ''' <summary>
    ''' The first level of the problem-type chain; unlike levels 2 and 3, this read also receives
    ''' VersioneDatabase_internal.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_TipiProblema1()
        If Not ST_SwDatiCaricati_TipiProblema1_internal Then
            ST_SwDatiCaricati_TipiProblema1_internal = True
            LeggiDescrizioneTipoProblema1(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, ST_SIDTipoProblema1_internal, ST_DescrizioneTipoProblema1_internal)
        End If
    End Sub
    ''' <summary>
    ''' The level-2 read is keyed by the level-1 SID and the level-2 SID, so both must be in place
    ''' first. The flags are independent: loading level 2 does not load the level-1 description.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_TipiProblema2()
        If Not ST_SwDatiCaricati_TipiProblema2_internal Then
            ST_SwDatiCaricati_TipiProblema2_internal = True
            LeggiDescrizioneTipoProblema2(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, ST_SIDTipoProblema1_internal, ST_SIDTipoProblema2_internal, ST_DescrizioneTipoProblema2_internal)
        End If
    End Sub
    ''' <summary>
    ''' Keyed by all three problem-type SIDs, following the same parent-to-child chain as level 2.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_TipiProblema3()
        If Not ST_SwDatiCaricati_TipiProblema3_internal Then
            ST_SwDatiCaricati_TipiProblema3_internal = True
            LeggiDescrizioneTipoProblema3(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, ST_SIDTipoProblema1_internal, ST_SIDTipoProblema2_internal, ST_SIDTipoProblema3_internal, ST_DescrizioneTipoProblema3_internal)
        End If
    End Sub
    ''' <summary>
    ''' Passes the suspension date along with its SID, so the date must also be set before the first
    ''' call.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_TipiSospensione()
        If Not ST_SwDatiCaricati_TipiSospensione_internal Then
            ST_SwDatiCaricati_TipiSospensione_internal = True
            LeggiDescrizioneSospensione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, ST_SIDSospensione_internal, ST_DataSospensione_internal, ST_DescrizioneSospensione_internal)
        End If
    End Sub
    ''' <summary>
    ''' The first solution level also takes ST_DataChiusura_internal and the database version. A
    ''' closing date set after the first call is not used unless the flag is cleared.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_TipiSoluzione1()
        If Not ST_SwDatiCaricati_TipiSoluzione1_internal Then
            ST_SwDatiCaricati_TipiSoluzione1_internal = True
            LeggiDescrizioneTipoSoluzione1(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, ST_SIDTipoSoluzione1_internal, ST_DataChiusura_internal, ST_DescrizioneTipoSoluzione1_internal)
        End If
    End Sub
    ''' <summary>
    ''' Level 2 of the solution chain, keyed by the level-1 and level-2 SIDs plus the closing date.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_TipiSoluzione2()
        If Not ST_SwDatiCaricati_TipiSoluzione2_internal Then
            ST_SwDatiCaricati_TipiSoluzione2_internal = True
            LeggiDescrizioneTipoSoluzione2(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, ST_SIDTipoSoluzione1_internal, ST_SIDTipoSoluzione2_internal, ST_DataChiusura_internal, ST_DescrizioneTipoSoluzione2_internal)
        End If
    End Sub
    ''' <summary>
    ''' Level 3 takes all three solution SIDs and the closing date; each level loads on its own
    ''' flag.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_TipiSoluzione3()
        If Not ST_SwDatiCaricati_TipiSoluzione3_internal Then
            ST_SwDatiCaricati_TipiSoluzione3_internal = True
            LeggiDescrizioneTipoSoluzione3(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, ST_SIDTipoSoluzione1_internal, ST_SIDTipoSoluzione2_internal, ST_SIDTipoSoluzione3_internal, ST_DataChiusura_internal, ST_DescrizioneTipoSoluzione3_internal)
        End If
    End Sub
    ''' <summary>
    ''' Unlike the lookups above, this one is keyed by the call's identity (type SID, reference year
    ''' and number) and not by a single lookup SID.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_DescrizioneOperatoreAssegnato()
        If Not ST_SwDatiCaricati_DescrizioneOperatoreAssegnato_internal Then
            ST_SwDatiCaricati_DescrizioneOperatoreAssegnato_internal = True
            LeggiDescrizioneOperatoreAssegnatoAChiamata(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, ST_AnnoRiferimento_internal, ST_NumeroChiamata_internal, ST_DescrizioneOperatoreAssegnato_internal)
        End If
    End Sub
    ''' <summary>
    ''' Top of the support-group chain, which is read by type 1, then type 2, then the group itself.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_TipiGruppoSupporto1()
        If Not ST_SwDatiCaricati_TipiGruppoSupporto1_internal Then
            ST_SwDatiCaricati_TipiGruppoSupporto1_internal = True
            LeggiDescrizioneTipoGruppoSupporto1(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, ST_SIDTipoGruppoSupporto1_internal, ST_DescrizioneTipoGruppoSupporto1_internal)
        End If
    End Sub
    ''' <summary>
    ''' Needs ST_SIDTipoGruppoSupporto1_internal as its parent key in addition to its own SID.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_TipiGruppoSupporto2()
        If Not ST_SwDatiCaricati_TipiGruppoSupporto2_internal Then
            ST_SwDatiCaricati_TipiGruppoSupporto2_internal = True
            LeggiDescrizioneTipoGruppoSupporto2(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, ST_SIDTipoGruppoSupporto1_internal, ST_SIDTipoGruppoSupporto2_internal, ST_DescrizioneTipoGruppoSupporto2_internal)
        End If
    End Sub
    ''' <summary>
    ''' Keyed by both support-group type SIDs plus the group SID; it also receives the database
    ''' version.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_GruppiSupporto()
        If Not ST_SwDatiCaricati_GruppiSupporto_internal Then
            ST_SwDatiCaricati_GruppiSupporto_internal = True
            LeggiDescrizioneGruppoSupporto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, ST_SIDTipoGruppoSupporto1_internal, ST_SIDTipoGruppoSupporto2_internal, ST_SIDGruppoSupporto_internal, ST_DescrizioneGruppoSupporto_internal)
        End If
    End Sub
    ''' <summary>
    ''' One read covers the supplier's description, address, phone, e-mail, website and notes under
    ''' a single flag, so these fields load together or not at all.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_Fornitori_Supporto()
        If Not ST_SwDatiCaricati_Fornitori_Supporto_internal Then
            ST_SwDatiCaricati_Fornitori_Supporto_internal = True
            LeggiDescrizioneFornitore(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, ST_SIDFornitoreSupporto_internal, ST_DescrizioneFornitoreSupporto_internal, ST_IndirizzoFornitoreSupporto_internal, ST_TelefonoFornitoreSupporto_internal, ST_EmailFornitoreSupporto_internal, ST_SitoWebFornitoreSupporto_internal, ST_NoteFornitoreSupporto_internal)
        End If
    End Sub
    ''' <summary>
    ''' Besides the contract texts, works out the remaining ticket count from two values the read
    ''' supplies.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_Contratti()
        ' The locals start at zero, so if the read leaves them unchanged the remaining count comes
        ' out as 0.
        Dim TicketPrevistiContratto As Integer = 0
        Dim TicketEffettuatiContratto As Integer = 0

        ' The contract is keyed by the supplier SID as well as its own SID, so
        ' ST_SIDFornitoreSupporto_internal must be set first.
        If Not ST_SwDatiCaricati_Contratti_internal Then
            ST_SwDatiCaricati_Contratti_internal = True
            LeggiDescrizioneContratto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, ST_SIDFornitoreSupporto_internal, ST_SIDContratto_internal, ST_DescrizioneContratto_internal, ST_ContrattoDescrizioneTipo_internal, ST_DataScadenzaContratto_internal, TicketPrevistiContratto, TicketEffettuatiContratto, ST_NoteContratto_internal)
            ' Remaining tickets = planned − used, e.g. 10 planned and 7 used gives 3. The result
            ' is negative when more tickets were used than planned, because nothing limits it.
            ST_ContrattoTicketResidui_internal = TicketPrevistiContratto - TicketEffettuatiContratto
        End If
    End Sub
    ''' <summary>
    ''' The priority is keyed by supplier, contract and priority SIDs. The same read also supplies
    ''' the response, start-of-work and fix minutes.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_ContrattiTipiPriorità()
        If Not ST_SwDatiCaricati_ContrattiTipiPriorità_internal Then
            ST_SwDatiCaricati_ContrattiTipiPriorità_internal = True
            LeggiDescrizioneTipoPriorità(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, ST_SIDFornitoreSupporto_internal, ST_SIDContratto_internal, ST_SIDPriorità_internal, ST_DescrizionePriorità_internal, ST_PrioritàMinutiResponse_internal, ST_PrioritàMinutiInizioLavorazione_internal, ST_PrioritàMinutiFix_internal)
        End If
    End Sub
    ''' <summary>
    ''' Coverage is keyed by supplier, contract and coverage SIDs, the same chain as the priority
    ''' lookup.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_ContrattiTipiCopertura()
        If Not ST_SwDatiCaricati_ContrattiTipiCopertura_internal Then
            ST_SwDatiCaricati_ContrattiTipiCopertura_internal = True
            LeggiDescrizioneTipoCopertura(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, ST_SIDFornitoreSupporto_internal, ST_SIDContratto_internal, ST_SIDCopertura_internal, ST_DescrizioneCopertura_internal)
        End If
    End Sub
    ''' <summary>
    ''' Unlike the description loaders, this assigns the function's return value. It depends on the
    ''' call identity, supplier, contract, coverage, priority, hardware SID and opening date, so all
    ''' of these must be set before the first call. The matching status field is passed alongside.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_DataMaxResponse()
        If Not ST_SwDataMaxResponseCaricata_internal Then
            ST_SwDataMaxResponseCaricata_internal = True
            ST_DataMaxResponse_internal = LeggiDataMaxResponse(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, ST_AnnoRiferimento_internal, ST_NumeroChiamata_internal, ST_SIDFornitoreSupporto_internal, ST_SIDContratto_internal, ST_SIDCopertura_internal, ST_SIDPriorità_internal, HO_SIDHardware_internal, ST_DataApertura_internal, ST_DataMaxResponseStato_internal)
        End If
    End Sub
    ''' <summary>
    ''' Same inputs as the response deadline; the result goes to the start-of-work deadline and its
    ''' status field.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_DataMaxStartProcessing()
        If Not ST_SwDataMaxInizioLavorazioneCaricata_internal Then
            ST_SwDataMaxInizioLavorazioneCaricata_internal = True
            ST_DataMaxInizioLavorazione_internal = LeggiDataMaxStartProcessing(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, ST_AnnoRiferimento_internal, ST_NumeroChiamata_internal, ST_SIDFornitoreSupporto_internal, ST_SIDContratto_internal, ST_SIDCopertura_internal, ST_SIDPriorità_internal, HO_SIDHardware_internal, ST_DataApertura_internal, ST_DataMaxInizioLavorazioneStato_internal)
        End If
    End Sub
    ''' <summary>
    ''' Third deadline from the same inputs, stored with its own flag and status field.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_DataMaxFix()
        If Not ST_SwDataMaxFixCaricata_internal Then
            ST_SwDataMaxFixCaricata_internal = True
            ST_DataMaxFix_internal = LeggiDataMaxFix(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, ST_SIDTipoChiamata_internal, ST_AnnoRiferimento_internal, ST_NumeroChiamata_internal, ST_SIDFornitoreSupporto_internal, ST_SIDContratto_internal, ST_SIDCopertura_internal, ST_SIDPriorità_internal, HO_SIDHardware_internal, ST_DataApertura_internal, ST_DataMaxFixStato_internal)
        End If
    End Sub
    ''' <summary>
    ''' Every STC_ loader checks the contact's workstation SID. When it equals GUID_NULLO, the
    ''' description is set to an empty string and no read is made, and the flag stays raised in that
    ''' case too.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_STC_TipiPostazione()
        If Not STC_SwDatiCaricati_TipiPostazione_internal Then
            STC_SwDatiCaricati_TipiPostazione_internal = True
            If STC_SIDPostazioneContatto_internal <> GUID_NULLO Then
                ' Passes False for the argument where the WS_, HOO_ and ESO_ loaders pass their
                ' Contenitore field. The key is the type SID, not the workstation SID that was
                ' tested.
                STC_DescrizioneTipoPostazione_internal = LeggiDescrizioneTipoPostazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, False, STC_SIDTipoPostazione_internal)
            Else
                STC_DescrizioneTipoPostazione_internal = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Cost centre, sub-centre and sub-sub-centre form a chain: each deeper level also needs the
    ''' SIDs of the levels above it.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_STC_CentriCosto()
        If Not STC_SwDatiCaricati_CentriCosto_internal Then
            STC_SwDatiCaricati_CentriCosto_internal = True
            If STC_SIDPostazioneContatto_internal <> GUID_NULLO Then
                LeggiDescrizioneCentroCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, STC_SIDCentroCosto_internal, STC_DescrizioneCentroCosto_internal)
            Else
                STC_DescrizioneCentroCosto_internal = ""
            End If
        End If
    End Sub
    Public Sub RecuperaDatiIniziali_STC_CentriSubCosto()
        If Not STC_SwDatiCaricati_CentriSubCosto_internal Then
            STC_SwDatiCaricati_CentriSubCosto_internal = True
            If STC_SIDPostazioneContatto_internal <> GUID_NULLO Then
                ' Keyed by the cost-centre SID and the sub-centre SID.
                LeggiDescrizioneCentroSubCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, STC_SIDCentroCosto_internal, STC_SIDCentroSubCosto_internal, STC_DescrizioneCentroSubCosto_internal)
            Else
                STC_DescrizioneCentroSubCosto_internal = ""
            End If
        End If
    End Sub
    Public Sub RecuperaDatiIniziali_STC_CentriSubSubCosto()
        If Not STC_SwDatiCaricati_CentriSubSubCosto_internal Then
            STC_SwDatiCaricati_CentriSubSubCosto_internal = True
            If STC_SIDPostazioneContatto_internal <> GUID_NULLO Then
                ' Keyed by all three cost-centre SIDs.
                LeggiDescrizioneCentroSubSubCosto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, STC_SIDCentroCosto_internal, STC_SIDCentroSubCosto_internal, STC_SIDCentroSubSubCosto_internal, STC_DescrizioneCentroSubSubCosto_internal)
            Else
                STC_DescrizioneCentroSubSubCosto_internal = ""
            End If
        End If
    End Sub
    Public Sub RecuperaDatiIniziali_STC_TipiFlag1Postazione()
        If Not STC_SwDatiCaricati_TipiFlag1Postazione_internal Then
            STC_SwDatiCaricati_TipiFlag1Postazione_internal = True
            If STC_SIDPostazioneContatto_internal <> GUID_NULLO Then
                ' The three workstation flags are read independently, each with its own SID,
                ' description field and loaded flag.
                LeggiDescrizioneFlag1Postazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, STC_SIDFlag1Postazione_internal, STC_DescrizioneFlag1_internal)
            Else
                STC_DescrizioneFlag1_internal = ""
            End If
        End If
    End Sub
    Public Sub RecuperaDatiIniziali_STC_TipiFlag2Postazione()
        If Not STC_SwDatiCaricati_TipiFlag2Postazione_internal Then
            STC_SwDatiCaricati_TipiFlag2Postazione_internal = True
            If STC_SIDPostazioneContatto_internal <> GUID_NULLO Then
                LeggiDescrizioneFlag2Postazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, STC_SIDFlag2Postazione_internal, STC_DescrizioneFlag2_internal)
            Else
                STC_DescrizioneFlag2_internal = ""
            End If
        End If
    End Sub
    Public Sub RecuperaDatiIniziali_STC_TipiFlag3Postazione()
        If Not STC_SwDatiCaricati_TipiFlag3Postazione_internal Then
            STC_SwDatiCaricati_TipiFlag3Postazione_internal = True
            If STC_SIDPostazioneContatto_internal <> GUID_NULLO Then
                LeggiDescrizioneFlag3Postazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, STC_SIDFlag3Postazione_internal, STC_DescrizioneFlag3_internal)
            Else
                STC_DescrizioneFlag3_internal = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Top of the location chain: area, site, building, floor and room, where each level adds its
    ''' own SID to the keys of the levels above it.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_STC_Aree()
        If Not STC_SwDatiCaricati_Aree_internal Then
            STC_SwDatiCaricati_Aree_internal = True
            If STC_SIDPostazioneContatto_internal <> GUID_NULLO Then
                LeggiDescrizioneArea(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, STC_SIDArea_internal, STC_DescrizioneArea_internal)
            Else
                STC_DescrizioneArea_internal = ""
            End If
        End If
    End Sub
    Public Sub RecuperaDatiIniziali_STC_Siti()
        If Not STC_SwDatiCaricati_Siti_internal Then
            STC_SwDatiCaricati_Siti_internal = True
            If STC_SIDPostazioneContatto_internal <> GUID_NULLO Then
                ' A site is read by area SID plus site SID.
                LeggiDescrizioneSito(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, STC_SIDArea_internal, STC_SIDSito_internal, STC_DescrizioneSito_internal)
            Else
                STC_DescrizioneSito_internal = ""
            End If
        End If
    End Sub
    Public Sub RecuperaDatiIniziali_STC_Buildings()
        If Not STC_SwDatiCaricati_Buildings_internal Then
            STC_SwDatiCaricati_Buildings_internal = True
            If STC_SIDPostazioneContatto_internal <> GUID_NULLO Then
                ' A building needs the area and site SIDs as parent keys.
                LeggiDescrizioneBuilding(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, STC_SIDArea_internal, STC_SIDSito_internal, STC_SIDBuilding_internal, STC_DescrizioneBuilding_internal)
            Else
                STC_DescrizioneBuilding_internal = ""
            End If
        End If
    End Sub
    Public Sub RecuperaDatiIniziali_STC_Piani()
        If Not STC_SwDatiCaricati_Piani_internal Then
            STC_SwDatiCaricati_Piani_internal = True
            If STC_SIDPostazioneContatto_internal <> GUID_NULLO Then
                ' A floor needs area, site and building SIDs.
                LeggiDescrizionePiano(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, STC_SIDArea_internal, STC_SIDSito_internal, STC_SIDBuilding_internal, STC_SIDPiano_internal, STC_DescrizionePiano_internal)
            Else
                STC_DescrizionePiano_internal = ""
            End If
        End If
    End Sub
    Public Sub RecuperaDatiIniziali_STC_Rooms()
        If Not STC_SwDatiCaricati_Rooms_internal Then
            STC_SwDatiCaricati_Rooms_internal = True
            If STC_SIDPostazioneContatto_internal <> GUID_NULLO Then
                ' The deepest location level. It is the only STC_ read that also takes the
                ' database version and that passes the contact's workstation SID itself, as the
                ' last argument.
                LeggiDescrizioneRoom(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, STC_SIDArea_internal, STC_SIDSito_internal, STC_SIDBuilding_internal, STC_SIDPiano_internal, STC_SIDRoom_internal, STC_DescrizioneRoom_internal, STC_SIDPostazioneContatto_internal)
            Else
                STC_DescrizioneRoom_internal = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike the STC_ loaders, there is no GUID_NULLO check here: the read always runs once and
    ''' its return value is stored directly.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_WS_TipiPostazione()
        If Not WS_SwDatiCaricati_TipiPostazione_internal Then
            WS_SwDatiCaricati_TipiPostazione_internal = True
            WS_DescrizioneTipoPostazione_internal = LeggiDescrizioneTipoPostazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, WS_Contenitore_internal, WS_SIDTipoPostazione_internal)
        End If
    End Sub
    ''' <summary>
    ''' Same read as the WS_ variant, using the HOO_ container and type SID.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_HOO_TipiPostazione()
        If Not HOO_SwDatiCaricati_TipiPostazione_internal Then
            HOO_SwDatiCaricati_TipiPostazione_internal = True
            HOO_DescrizioneTipoPostazione_internal = LeggiDescrizioneTipoPostazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, HOO_Contenitore_internal, HOO_SIDTipoPostazione_internal)
        End If
    End Sub
    Public Sub RecuperaDatiIniziali_ESO_TipiPostazione()
        If Not ESO_SwDatiCaricati_TipiPostazione_internal Then
            ESO_SwDatiCaricati_TipiPostazione_internal = True
            ' When the owner's workstation SID equals GUID_SISTEMA, the text comes from the
            ' localized resources and no database read is made.
            If ESO_SIDPostazioneProprietario_internal = GUID_SISTEMA Then
                ESO_DescrizioneTipoPostazione_internal = My.Resources.Postazione_di_tipo_predefinito
            Else
                ESO_DescrizioneTipoPostazione_internal = LeggiDescrizioneTipoPostazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, ESO_Contenitore_internal, ESO_SIDTipoPostazione_internal)
            End If
        End If
    End Sub
    Private Sub ControlloAnteprima_internal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloAnteprima_internal.Click
    End Sub
    Private Sub ControlloAnteprima_internal_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ControlloAnteprima_internal.MouseWheel
        ' A negative Delta (wheel turned towards the user) moves to the next page; a zero or
        ' positive Delta moves back.
        If e.Delta < 0 Then
            ' If setting StartPage throws, the exception is discarded and the page stays where it
            ' was.
            Try
                'Go to the next page.+
                ControlloAnteprima_internal.StartPage = ControlloAnteprima_internal.StartPage + 1
            Catch ex As Exception
            End Try
        Else
            ' At page 0 this tries StartPage = -1. A negative value is rejected by the setter, the
            ' error is swallowed, and the preview stays on the first page.
            Try
                'Go to the previous page.+
                ControlloAnteprima_internal.StartPage = ControlloAnteprima_internal.StartPage - 1
            Catch ex As Exception
            End Try
        End If

        ' Runs after either branch, including one whose change was discarded, so the buttons and
        ' label always reflect the actual StartPage.
        VisualizzaNumeroPaginaCorrente()
    End Sub
    ''' <summary>
    ''' Shows the 1-based page position and enables only the possible moves. It starts from both
    ''' buttons enabled and then disables each one that is at a boundary. StartPage is zero-based
    ''' and is compared against OggettoNumeroPagina_internal.NumeroPagineTotali.
    ''' </summary>
    Public Sub VisualizzaNumeroPaginaCorrente()
        'faccio la pulizia degli altri eventi...
        ButtonPaginaIndietro.Enabled = True
        ButtonPaginaAvanti.Enabled = True


        'rendiamo tutto possibile, e poi iniziamo a scremare...
        If ControlloAnteprima_internal.StartPage = 0 Then
            ButtonPaginaIndietro.Enabled = False
        End If
        ' Page N of N disables forward: with 5 pages, StartPage 4 matches 5 − 1. With a single
        ' page both checks hold, so both buttons are disabled.
        If ControlloAnteprima_internal.StartPage = OggettoNumeroPagina_internal.NumeroPagineTotali - 1 Then
            ButtonPaginaAvanti.Enabled = False
        End If

        ' StartPage 2 of 5 pages shows "3/5". With a total of 0 the label reads "1/0" and the
        ' forward button stays enabled, because the end check compares against -1.
        LabelNumeroPagina.Text = CStr(ControlloAnteprima_internal.StartPage + 1) & "/" & CStr(OggettoNumeroPagina_internal.NumeroPagineTotali)
    End Sub


#End Region

End Class

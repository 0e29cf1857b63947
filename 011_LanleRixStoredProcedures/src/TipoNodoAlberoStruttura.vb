''' <summary>
''' Members with no explicit value take the previous value plus one, starting at 0. So the
''' position of each line sets its number. Inserting, removing or reordering members renumbers
''' every later member that has no explicit value.
''' </summary>
Public Enum TipoNodoAlberoStruttura
    ''' <summary>
    ''' OGGETTO_VUOTO is 0, so it is the value a field of this type holds before it is assigned.
    ''' </summary>
    OGGETTO_VUOTO
    OggettoNegato

    Struttura
    StrutturaCritica
    StrutturaWarning
    StrutturaVietata
    StrutturaLegacy

    ''' <summary>
    ''' QueryRentador is 7. The 26 members after it, through the Flag3 branch, take 8 to 33.
    ''' </summary>
    QueryRentador
    QueryRentadorMacroOrganizzazioni
    QueryRentadorMacroOrganizzazioniMacroOrganizzazione
    QueryRentadorMacroOrganizzazioniMacroOrganizzazioneOrganizzazione
    QueryRentadorRegioni
    QueryRentadorRegioniRegione
    QueryRentadorRegioniRegioneOrganizzazione
    QueryRentadorRegioniRegioneArea
    QueryRentadorTecnici
    QueryRentadorTecniciTecnico
    QueryRentadorTecniciTecnicoOrganizzazione
    QueryRentadorTecniciTecnicoTipoGruppoSupporto1
    QueryRentadorTecniciTecnicoTipoGruppoSupporto2
    QueryRentadorTecniciTecnicoGruppoSupporto
    QueryRentadorTecniciTecnicoOperatore
    QueryRentadorFlag1
    QueryRentadorFlag1Flag
    QueryRentadorFlag1FlagOrganizzazione
    QueryRentadorFlag1FlagOrganizzazioneFlag
    QueryRentadorFlag2
    QueryRentadorFlag2Flag
    QueryRentadorFlag2FlagOrganizzazione
    QueryRentadorFlag2FlagOrganizzazioneFlag
    QueryRentadorFlag3
    QueryRentadorFlag3Flag
    QueryRentadorFlag3FlagOrganizzazione
    QueryRentadorFlag3FlagOrganizzazioneFlag

    ''' <summary>
    ''' The ProtezioneServer branch runs from 34 to 39.
    ''' </summary>
    ProtezioneServer
    ProtezioneServerUtentiEGruppi
    ProtezioneServerUtentiEGruppiUtente
    ProtezioneServerUtentiEGruppiGruppo
    ProtezioneServerRuoliDB
    ProtezioneServerRuoliDBRuolo

    ''' <summary>
    ''' AggiornamentoAutomatico is 40. Its branch ends at 64 with ConnettoreLanleRixPortal.
    ''' </summary>
    AggiornamentoAutomatico
    AggiornamentoAutomaticoConnettori
    AggiornamentoAutomaticoConnettoriConnettoreGenerico
    AggiornamentoAutomaticoConnettoriConnettoreLanleRix
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixDataShares
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixDataSharesDataShareDefault
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixDataSharesDataShareNoDefault
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixDataSharesDataShareSiti
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixDataSharesDataShareSitiSito
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixScriptShares
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixScriptSharesScriptShare
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixLogAggiornamento
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixWeb
    AggiornamentoAutomaticoConnettoriConnettoreRALBETO
    AggiornamentoAutomaticoConnettoriConnettoreRALBETOLogAggiornamento
    AggiornamentoAutomaticoConnettoriConnettoreOpn
    AggiornamentoAutomaticoConnettoriConnettoreOPNLogAggiornamento
    AggiornamentoAutomaticoConnettoriConnettoreOPNListeApprovazione
    AggiornamentoAutomaticoConnettoriConnettoreOPNListeApprovazioneCartellaOggetti
    AggiornamentoAutomaticoConnettoriConnettoreOPNListeApprovazioneOggettiApprovati
    AggiornamentoAutomaticoConnettoriConnettoreOPNListeApprovazioneOggettiInAttesaDiApprovazione
    AggiornamentoAutomaticoConnettoriConnettoreOPNListeApprovazioneCartellaPostazioni
    AggiornamentoAutomaticoConnettoriConnettoreOPNListeApprovazionePostazioniApprovate
    AggiornamentoAutomaticoConnettoriConnettoreOPNListeApprovazionePostazioniInAttesaDiApprovazione
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixPortal

    ''' <summary>
    ''' Tools is 65.
    ''' </summary>
    Tools
    ToolsSoftwareProviders
    ToolsSoftwareProvidersSoftwareProvider
    ToolsDriverClasses
    ToolsDriverClassesDriverClass
    ToolsGestioneMail
    ToolsGestioneMailConfigurazioneServer
    ToolsGestioneMailEventi

    ''' <summary>
    ''' Keeping this member holds value 73. Removing it would move ToolsGestioneMailPostaInviata
    ''' from 74 to 73 and shift every later implicit value down by one.
    ''' </summary>
    DEPRECATO_ToolsGestioneMailLogErrori

    ToolsGestioneMailPostaInviata
    ToolsEstensioniFile
    ToolsEstensioniFileEstensioneFile
    ToolsModuliStampaGlobali
    ToolsModuliStampaGlobaliElementiAsset
    ToolsModuliStampaGlobaliElementiAssetModuliPerServiziEnterprise
    ToolsModuliStampaGlobaliElementiAssetModuliPerServiziEnterpriseModuloStampa
    ToolsModuliStampaGlobaliElementiAssetModuliPerServiziEnterprisePagina
    ToolsModuliStampaGlobaliElementiAssetModuliPerPostazioni
    ToolsModuliStampaGlobaliElementiAssetModuliPerPostazioniModuloStampa
    ToolsModuliStampaGlobaliElementiAssetModuliPerPostazioniPagina
    ToolsModuliStampaGlobaliElementiAssetModuliPerOggettiHardware
    ToolsModuliStampaGlobaliElementiAssetModuliPerOggettiHardwareModuloStampa
    ToolsModuliStampaGlobaliElementiAssetModuliPerOggettiHardwarePagina
    ToolsModuliStampaGlobaliTicketSupporto
    ToolsModuliStampaGlobaliTicketSupportoModuliGenerici
    ToolsModuliStampaGlobaliTicketSupportoModuliGenericiModuloStampa
    ToolsModuliStampaGlobaliTicketSupportoModuliGenericiPagina
    ToolsModuliStampaGlobaliTicketSupportoModuliPerServiziEnterprise
    ToolsModuliStampaGlobaliTicketSupportoModuliPerServiziEnterpriseModuloStampa
    ToolsModuliStampaGlobaliTicketSupportoModuliPerServiziEnterprisePagina
    ToolsModuliStampaGlobaliTicketSupportoModuliPerPostazioni
    ToolsModuliStampaGlobaliTicketSupportoModuliPerPostazioniModuloStampa
    ToolsModuliStampaGlobaliTicketSupportoModuliPerPostazioniPagina
    ToolsModuliStampaGlobaliTicketSupportoModuliPerOggettiHardware
    ToolsModuliStampaGlobaliTicketSupportoModuliPerOggettiHardwareModuloStampa
    ToolsModuliStampaGlobaliTicketSupportoModuliPerOggettiHardwarePagina

    ''' <summary>
    ''' LocalTools is 101. Its branch ends at 125.
    ''' </summary>
    LocalTools
    LocalToolsModuliStampa
    LocalToolsModuliStampaElementiAsset
    LocalToolsModuliStampaElementiAssetModuliPerServiziEnterprise
    LocalToolsModuliStampaElementiAssetModuliPerServiziEnterpriseModuloStampa
    LocalToolsModuliStampaElementiAssetModuliPerServiziEnterprisePagina
    LocalToolsModuliStampaElementiAssetModuliPerPostazioni
    LocalToolsModuliStampaElementiAssetModuliPerPostazioniModuloStampa
    LocalToolsModuliStampaElementiAssetModuliPerPostazioniPagina
    LocalToolsModuliStampaElementiAssetModuliPerOggettiHardware
    LocalToolsModuliStampaElementiAssetModuliPerOggettiHardwareModuloStampa
    LocalToolsModuliStampaElementiAssetModuliPerOggettiHardwarePagina
    LocalToolsModuliStampaTicketSupporto
    LocalToolsModuliStampaTicketSupportoModuliGenerici
    LocalToolsModuliStampaTicketSupportoModuliGenericiModuloStampa
    LocalToolsModuliStampaTicketSupportoModuliGenericiPagina
    LocalToolsModuliStampaTicketSupportoModuliPerServiziEnterprise
    LocalToolsModuliStampaTicketSupportoModuliPerServiziEnterpriseModuloStampa
    LocalToolsModuliStampaTicketSupportoModuliPerServiziEnterprisePagina
    LocalToolsModuliStampaTicketSupportoModuliPerPostazioni
    LocalToolsModuliStampaTicketSupportoModuliPerPostazioniModuloStampa
    LocalToolsModuliStampaTicketSupportoModuliPerPostazioniPagina
    LocalToolsModuliStampaTicketSupportoModuliPerOggettiHardware
    LocalToolsModuliStampaTicketSupportoModuliPerOggettiHardwareModuloStampa
    LocalToolsModuliStampaTicketSupportoModuliPerOggettiHardwarePagina

    ''' <summary>
    ''' Organizzazione through Sistema take 126 to 134.
    ''' </summary>
    Organizzazione
    Area
    Sito
    Building
    Piano
    Room
    Postazione
    Hardware
    Sistema

    ''' <summary>
    ''' The enterprise services branch runs from 135 to 152.
    ''' </summary>
    SistemaServiziEnterprise
    SistemaServiziEnterpriseGruppiDiServizi
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServizi
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServiziServizioEnterprise
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServiziServizioEnterpriseDocumenti
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServiziServizioEnterpriseDocumentiDocumento
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServiziServizioEnterpriseGruppiDiOggetti
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServiziServizioEnterpriseGruppiDiOggettiGruppoDiOggetti
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServiziServizioEnterpriseGruppiDiOggettiGruppoDiOggettiOggettoHardware
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServiziServizioEnterpriseRuoliTecnici
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServiziServizioEnterpriseRuoliTecniciRuoloTecnico
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServiziServizioEnterpriseRuoliTecniciRuoloTecnicoPostazione
    SistemaServiziEnterpriseCodiciFlag1ServiziEnterprise
    SistemaServiziEnterpriseCodiciFlag1ServiziEnterpriseFlag1ServizioEnterprise
    SistemaServiziEnterpriseCodiciFlag2ServiziEnterprise
    SistemaServiziEnterpriseCodiciFlag2ServiziEnterpriseFlag2ServizioEnterprise
    SistemaServiziEnterpriseCodiciFlag3ServiziEnterprise
    SistemaServiziEnterpriseCodiciFlag3ServiziEnterpriseFlag3ServizioEnterprise

    ''' <summary>
    ''' SistemaHardware is 153. The last member of this block,
    ''' SistemaHardwareCodiciFlag3HardwareCodiceFlag3Hardware, is 171.
    ''' </summary>
    SistemaHardware
    SistemaHardwareElencoSistemi
    SistemaHardwareElencoComponenti
    SistemaHardwareModelliHardware
    SistemaHardwareModelliHardwareTipoHardware
    SistemaHardwareModelliHardwareProduttoreHardware
    SistemaHardwareModelliHardwareModelloHardware
    SistemaHardwareModelliHardwareModelloHardwareCartellaAccessori
    SistemaHardwareModelliHardwareModelloHardwareAccessorio
    SistemaHardwareModelliHardwareModelloHardwareCartellaAccessorioDi
    SistemaHardwareModelliHardwareModelloHardwareAccessoriSistemaMaster
    SistemaHardwareModelliHardwareModelloHardwareCartellaDocumenti
    SistemaHardwareModelliHardwareModelloHardwareDocumento
    SistemaHardwareCodiciFlag1Hardware
    SistemaHardwareCodiciFlag1HardwareCodiceFlag1Hardware
    SistemaHardwareCodiciFlag2Hardware
    SistemaHardwareCodiciFlag2HardwareCodiceFlag2Hardware
    SistemaHardwareCodiciFlag3Hardware
    SistemaHardwareCodiciFlag3HardwareCodiceFlag3Hardware

    ''' <summary>
    ''' These four take 290 to 293, just above the last implicit value of the enum (289). That
    ''' lets them sit here in tree order without shifting any other member.
    ''' </summary>
    SistemaHardwareCaricoScarico = 290
    SistemaHardwareCaricoScarico_Carico = 291
    SistemaHardwareCaricoScarico_Scarico = 292
    SistemaHardwareCaricoScarico_ScaricoRaccoglitoreAnno = 293

    ''' <summary>
    ''' SistemaPostazioni = 172 resumes the run right after 171. If a member without a value is
    ''' added anywhere from 153 up to here, the member above this line becomes 172, and the
    ''' compiler accepts the duplicate value.
    ''' </summary>
    SistemaPostazioni = 172
    ''' <summary>
    ''' These take 294 and 295 from the free range after 293. Without explicit values they would
    ''' be 173 and 174 and would clash with the flag members below.
    ''' </summary>
    SistemaPostazioniTipiPostazione = 294
    SistemaPostazioniTipiPostazioneTipoPostazione = 295
    ''' <summary>
    ''' = 173 restarts the implicit run, so the six flag members take 173 to 178.
    ''' </summary>
    SistemaPostazioniCodiciFlag1Postazione = 173
    SistemaPostazioniCodiciFlag1PostazioneCodiceFlag1Postazione
    SistemaPostazioniCodiciFlag2Postazione
    SistemaPostazioniCodiciFlag2PostazioneCodiceFlag2Postazione
    SistemaPostazioniCodiciFlag3Postazione
    SistemaPostazioniCodiciFlag3PostazioneCodiceFlag3Postazione

    ''' <summary>
    ''' These take 296 to 299 from the same free range above 289.
    ''' </summary>
    SistemaPostazioniIngressoUscita = 296
    SistemaPostazioniIngressoUscita_Ingresso = 297
    SistemaPostazioniIngressoUscita_Uscita = 298
    SistemaPostazioniIngressoUscita_UscitaRaccoglitoreAnno = 299

    ''' <summary>
    ''' = 179 continues after 178. The Fornitori branch then runs to 204.
    ''' </summary>
    SistemaCentriDiCosto = 179
    SistemaCentriDiCostoCentroCosto
    SistemaCentriDiCostoCentroSubCosto
    SistemaCentriDiCostoCentroSubSubCosto
    SistemaFornitori
    SistemaFornitoriFornitore
    SistemaFornitoriFornitoreGrafici
    SistemaFornitoriFornitoreGraficiBacklog
    SistemaFornitoriFornitoreGraficiSLA
    SistemaFornitoriFornitoreGraficiValutazione
    ''' <summary>
    ''' The three deprecated members hold 189 to 191. Removing them would renumber every
    ''' implicit member that follows.
    ''' </summary>
    DEPRECATO_SistemaFornitoriFornitoreGraficiTipiProblema
    DEPRECATO_SistemaFornitoriFornitoreGraficiTipiSospensione
    DEPRECATO_SistemaFornitoriFornitoreGraficiTipiSoluzione
    SistemaFornitoriFornitoreContratti
    SistemaFornitoriFornitoreContrattiContratto
    SistemaFornitoriFornitoreContrattiContrattoGrafici
    SistemaFornitoriFornitoreContrattiContrattoGraficiBacklog
    SistemaFornitoriFornitoreContrattiContrattoGraficiSLA
    SistemaFornitoriFornitoreContrattiContrattoGraficiValutazione
    DEPRECATO_SistemaFornitoriFornitoreContrattiContrattoGraficiGuasti
    DEPRECATO_SistemaFornitoriFornitoreContrattiContrattoGraficiSospensioni
    DEPRECATO_SistemaFornitoriFornitoreContrattiContrattoGraficiRiparazioni
    SistemaFornitoriFornitoreContrattiContrattoTipiPriorità
    SistemaFornitoriFornitoreContrattiContrattoTipiPrioritàTipoPriorità
    SistemaFornitoriFornitoreContrattiContrattoTipiCopertura
    SistemaFornitoriFornitoreContrattiContrattoTipiCoperturaTipoCopertura

    ''' <summary>
    ''' SistemaTicketSupporto is 205. The deprecated chart members below hold 212 to 214.
    ''' </summary>
    SistemaTicketSupporto
    SistemaTicketSupportoTipiDiTicket
    SistemaTicketSupportoTipiDiTicketTipoDiTicket
    SistemaTicketSupportoGrafici
    SistemaTicketSupportoGraficiBacklog
    SistemaTicketSupportoGraficiSLA
    SistemaTicketSupportoGraficiValutazione
    DEPRECATO_SistemaTicketSupportoGraficiGuasti
    DEPRECATO_SistemaTicketSupportoGraficiSospensioni
    DEPRECATO_SistemaTicketSupportoGraficiRiparazioni
    SistemaTicketSupportoPianiOperativi
    SistemaTicketSupportoPianiOperativiPiani
    SistemaTicketSupportoPianiOperativiPianiPianoOperativo1
    SistemaTicketSupportoPianiOperativiPianiPianoOperativo2
    SistemaTicketSupportoPianiOperativiPianiPianoOperativo3
    SistemaTicketSupportoPianiOperativiPianiPianoOperativo3Versioni
    SistemaTicketSupportoPianiOperativiPianiPianoOperativo3VersioniVersione
    SistemaTicketSupportoPianiOperativiPianiPianoOperativo3Bozze
    SistemaTicketSupportoPianiOperativiPianiPianoOperativo3BozzeBozza
    SistemaTicketSupportoPianiOperativiRegistri
    SistemaTicketSupportoPianiOperativiRegistriRegistri1
    SistemaTicketSupportoPianiOperativiRegistriRegistri2
    SistemaTicketSupportoPianiOperativiRegistriRegistri3

    ''' <summary>
    ''' This deprecated block holds 228 to 239. Removing it would move
    ''' SistemaTicketSupportoGruppiSupporto off 240 and shift everything after it.
    ''' </summary>
    DEPRECATO_SistemaTicketSupportoContratti
    DEPRECATO_SistemaTicketSupportoContrattiContratto
    DEPRECATO_SistemaTicketSupportoContrattiContrattoGrafici
    DEPRECATO_SistemaTicketSupportoContrattiContrattoGraficiBacklog
    DEPRECATO_SistemaTicketSupportoContrattiContrattoGraficiSLA
    DEPRECATO_SistemaTicketSupportoContrattiContrattoGraficiGuasti
    DEPRECATO_SistemaTicketSupportoContrattiContrattoGraficiSospensioni
    DEPRECATO_SistemaTicketSupportoContrattiContrattoGraficiRiparazioni
    DEPRECATO_SistemaTicketSupportoContrattiContrattoTipiPriorità
    DEPRECATO_SistemaTicketSupportoContrattiContrattoTipiPrioritàTipoPriorità
    DEPRECATO_SistemaTicketSupportoContrattiContrattoTipiCopertura
    DEPRECATO_SistemaTicketSupportoContrattiContrattoTipiCoperturaTipoCopertura

    SistemaTicketSupportoGruppiSupporto
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto1
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto1Grafici
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto1GraficiBacklog
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto1GraficiSLA
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto1GraficiValutazione
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto2
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto2Grafici
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto2GraficiBacklog
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto2GraficiSLA
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto2GraficiValutazione
    SistemaTicketSupportoGruppiSupportoGruppoSupporto
    SistemaTicketSupportoGruppiSupportoGruppoSupportoGrafici
    SistemaTicketSupportoGruppiSupportoGruppoSupportoGraficiBacklog
    SistemaTicketSupportoGruppiSupportoGruppoSupportoGraficiSLA
    SistemaTicketSupportoGruppiSupportoGruppoSupportoGraficiValutazione
    SistemaTicketSupportoGruppiSupportoOperatore
    SistemaTicketSupportoGruppiSupportoOperatoreGrafici
    SistemaTicketSupportoGruppiSupportoOperatoreGraficiBacklogGruppo
    SistemaTicketSupportoGruppiSupportoOperatoreGraficiBacklogOrganizzazione
    SistemaTicketSupportoGruppiSupportoOperatoreGraficiSLAGruppo
    SistemaTicketSupportoGruppiSupportoOperatoreGraficiSLAOrganizzazione
    SistemaTicketSupportoGruppiSupportoOperatoreGraficiValutazioneGruppo
    SistemaTicketSupportoGruppiSupportoOperatoreGraficiValutazioneOrganizzazione
    SistemaTicketSupportoCodici

    ''' <summary>
    ''' Deprecated members hold 265 and 266.
    ''' </summary>
    DEPRECATO_SistemaTicketSupportoCodiciGuasti
    DEPRECATO_SistemaTicketSupportoCodiciGuastiGuasto

    ''' <summary>
    ''' SistemaTicketSupportoCodiciTipiProblema is 267.
    ''' </summary>
    SistemaTicketSupportoCodiciTipiProblema
    SistemaTicketSupportoCodiciTipiProblemaTipoProblema1
    SistemaTicketSupportoCodiciTipiProblemaTipoProblema2
    SistemaTicketSupportoCodiciTipiProblemaTipoProblema3
    SistemaTicketSupportoCodiciSospensioni
    SistemaTicketSupportoCodiciSospensioniSospensione

    ''' <summary>
    ''' Deprecated members hold 273 and 274.
    ''' </summary>
    DEPRECATO_SistemaTicketSupportoCodiciRiparazioni
    DEPRECATO_SistemaTicketSupportoCodiciRiparazioniRiparazione

    ''' <summary>
    ''' SistemaTicketSupportoCodiciTipiSoluzione is 275. The flag members end at 287.
    ''' </summary>
    SistemaTicketSupportoCodiciTipiSoluzione
    SistemaTicketSupportoCodiciTipiSoluzioneTipoSoluzione1
    SistemaTicketSupportoCodiciTipiSoluzioneTipoSoluzione2
    SistemaTicketSupportoCodiciTipiSoluzioneTipoSoluzione3
    SistemaTicketSupportoCodiciTipiSoluzioneTipoSoluzione3OperazioneGoTo
    SistemaTicketSupportoCodiciServiziAccessori
    SistemaTicketSupportoCodiciServiziAccessoriServizioAccessorio
    SistemaTicketSupportoCodiciFlag1
    SistemaTicketSupportoCodiciFlag1CodiceFlag1
    SistemaTicketSupportoCodiciFlag2
    SistemaTicketSupportoCodiciFlag2CodiceFlag2
    SistemaTicketSupportoCodiciFlag3
    SistemaTicketSupportoCodiciFlag3CodiceFlag3

    ''' <summary>
    ''' These are the last implicit values, 288 and 289. A member added below without a value
    ''' would get 290 and duplicate SistemaHardwareCaricoScarico. Give new members an explicit
    ''' value from 300 up.
    ''' </summary>
    DEPRECATO_SistemaTicketSupportoCodiciWorkInfo
    DEPRECATO_SistemaTicketSupportoCodiciWorkInfoCodiceWorkinfo

End Enum

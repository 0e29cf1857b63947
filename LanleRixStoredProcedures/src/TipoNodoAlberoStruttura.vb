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
    ''' <summary>
    ''' OggettoNegato is 1. No member of the explicit block is set equal to it, so the look-alike
    ''' names further down (ACCESSO_NEGATO 301, ACCESSONEGATO 304, NodoAccessoNegato 1339,
    ''' ErroreAccessoNegato 811 and the rest) each carry their own number and never compare equal to
    ''' 1.
    ''' </summary>
    OggettoNegato

    ''' <summary>
    ''' Struttura is 2, and a large share of the explicit block is set equal to it: Radice, Root,
    ''' NodoRoot, IdNodoRoot, MondoRoot, RadiceStruttura, HardwareGlobale, TutteLivello1, TN_Server
    ''' and ServerAggiornato among them. A test against 2 therefore matches a node built under any
    ''' of those names. RootStruttura (1767) and StrutturaRadice (1921) are literals and do not
    ''' match.
    ''' </summary>
    Struttura
    ''' <summary>
    ''' StrutturaCritica is 3. ServerNonSupportato is set to it, and NodoDatabaseSconosciuto and
    ''' TNAS_DataBaseDisconesso are set to ServerNonSupportato, so all four names resolve to 3
    ''' through a two-step chain.
    ''' </summary>
    StrutturaCritica
    ''' <summary>
    ''' StrutturaWarning is 4. ServerAggiornabile takes this value, and
    ''' NodoDatabaseConVersioneIncompleta and TNAS_DataBaseNonTrustworthy reach it through
    ''' ServerAggiornabile.
    ''' </summary>
    StrutturaWarning
    ''' <summary>
    ''' StrutturaVietata is 5. ServerInaccessibile is set to it, and NodoDatabaseIncompatibile and
    ''' TNAS_ServerNonDisponibile are set to ServerInaccessibile, so all of them evaluate to 5.
    ''' </summary>
    StrutturaVietata
    ''' <summary>
    ''' StrutturaLegacy is 6, the last value before the QueryRentador branch. ServerLegacy,
    ''' EnumeraOggettiHardware, PopolamentoPostazioniGlobali, TreeViewRoot and
    ''' TUTTE_LE_ORGANIZZAZIONI all resolve to 6. TUTTE_LE_ORGANIZZAZIONI_MENU is a separate
    ''' literal, 2396.
    ''' </summary>
    StrutturaLegacy

    ''' <summary>
    ''' QueryRentador is 7. The 26 members after it, through the Flag3 branch, take 8 to 33.
    ''' </summary>
    QueryRentador
    ''' <summary>
    ''' This member is 8, one past QueryRentador. The QGeneral names further down do not reuse these
    ''' numbers. QGeneralMacroOrganizzazioni, for example, is set to MacroOrganizzazioni, which is
    ''' 1158, not 8.
    ''' </summary>
    QueryRentadorMacroOrganizzazioni
    QueryRentadorMacroOrganizzazioniMacroOrganizzazione
    QueryRentadorMacroOrganizzazioniMacroOrganizzazioneOrganizzazione
    ''' <summary>
    ''' QueryRentadorRegioni is 11: 8 plus the three MacroOrganizzazioni members above.
    ''' QueryRentadorRegione, declared later, is set to Regione (1722), not to the 12 held by the
    ''' next line.
    ''' </summary>
    QueryRentadorRegioni
    QueryRentadorRegioniRegione
    QueryRentadorRegioniRegioneOrganizzazione
    QueryRentadorRegioniRegioneArea
    ''' <summary>
    ''' QueryRentadorTecnici is 15. The later QueryRentadorTecnico takes Tecnico's 1996, so it never
    ''' equals any member of this branch, which ends at 21.
    ''' </summary>
    QueryRentadorTecnici
    QueryRentadorTecniciTecnico
    QueryRentadorTecniciTecnicoOrganizzazione
    QueryRentadorTecniciTecnicoTipoGruppoSupporto1
    QueryRentadorTecniciTecnicoTipoGruppoSupporto2
    QueryRentadorTecniciTecnicoGruppoSupporto
    QueryRentadorTecniciTecnicoOperatore
    ''' <summary>
    ''' The three flag groups have four members each: Flag1 runs 22 to 25, Flag2 26 to 29 and Flag3
    ''' 30 to 33. Adding a member inside one group shifts the later groups and the whole
    ''' ProtezioneServer branch by one.
    ''' </summary>
    QueryRentadorFlag1
    QueryRentadorFlag1Flag
    QueryRentadorFlag1FlagOrganizzazione
    QueryRentadorFlag1FlagOrganizzazioneFlag
    ''' <summary>
    ''' QueryRentadorFlag2 is 26, four past QueryRentadorFlag1 at 22.
    ''' </summary>
    QueryRentadorFlag2
    QueryRentadorFlag2Flag
    QueryRentadorFlag2FlagOrganizzazione
    QueryRentadorFlag2FlagOrganizzazioneFlag
    ''' <summary>
    ''' QueryRentadorFlag3 is 30. QGFlag3, declared much later, is set to
    ''' CategoriaAssetPerSerialNumber (549), so it does not share this value.
    ''' </summary>
    QueryRentadorFlag3
    QueryRentadorFlag3Flag
    QueryRentadorFlag3FlagOrganizzazione
    QueryRentadorFlag3FlagOrganizzazioneFlag

    ''' <summary>
    ''' The ProtezioneServer branch runs from 34 to 39.
    ''' </summary>
    ProtezioneServer
    ''' <summary>
    ''' This member is 35. CartellaUtentiELogin, in the explicit block, is set to Utente (2439) and
    ''' stays unrelated to this branch's numbers.
    ''' </summary>
    ProtezioneServerUtentiEGruppi
    ''' <summary>
    ''' This member is 36. UtenteOGruppoNT (2440) and UtenteOGruppoSQL (2441) are separate literals,
    ''' and Azienda_Filtro1 and Azienda_Filtro2 are set to those, not to 36 or 37.
    ''' </summary>
    ProtezioneServerUtentiEGruppiUtente
    ProtezioneServerUtentiEGruppiGruppo
    ''' <summary>
    ''' ProtezioneServerRuoliDB is 38 and the next member is 39. CartellaRuoliDataBase is set to
    ''' Ruolo, so it is 1771 and matches neither of these two.
    ''' </summary>
    ProtezioneServerRuoliDB
    ProtezioneServerRuoliDBRuolo

    ''' <summary>
    ''' AggiornamentoAutomatico is 40. Its branch ends at 64 with ConnettoreLanleRixPortal.
    ''' </summary>
    AggiornamentoAutomatico
    ''' <summary>
    ''' This member is 41. The explicit Connettori is 688, and ConnettoriAutomatici and
    ''' SistemaConnettoriAggiornamentoAutomatico share that 688, not 41.
    ''' </summary>
    AggiornamentoAutomaticoConnettori
    ''' <summary>
    ''' This member is 42. CONNETTORE_GENERICO is the unrelated literal 654.
    ''' </summary>
    AggiornamentoAutomaticoConnettoriConnettoreGenerico
    ''' <summary>
    ''' This member is 43. CONNETTORE_LANLERIX is set to ROOT_LANLERIX_CON_CONNECTOR, which is 1748,
    ''' so that name resolves through a chain to a value outside this branch.
    ''' </summary>
    AggiornamentoAutomaticoConnettoriConnettoreLanleRix
    ''' <summary>
    ''' The DataShares folder is 44. Condivisione_Dati (633) is what
    ''' ConnettoreLanleRixConDataShares, DATASHARE and ROOT_RETE_CONNETTORE_LANLERIX_CON_DATA_SHARE
    ''' resolve to.
    ''' </summary>
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixDataShares
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixDataSharesDataShareDefault
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixDataSharesDataShareNoDefault
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixDataSharesDataShareSiti
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixDataSharesDataShareSitiSito
    ''' <summary>
    ''' The ScriptShares folder is 49. CARAMBOLASHARES, DataShare-style names and
    ''' ConnettoreLanleRixConScriptShares resolve instead to Condivisione_Script, 634.
    ''' </summary>
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixScriptShares
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixScriptSharesScriptShare
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixLogAggiornamento
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixWeb
    ''' <summary>
    ''' This member is 53 (41 for Connettori plus twelve). ConnectorRALBETO is a different literal,
    ''' 652.
    ''' </summary>
    AggiornamentoAutomaticoConnettoriConnettoreRALBETO
    AggiornamentoAutomaticoConnettoriConnettoreRALBETOLogAggiornamento
    ''' <summary>
    ''' ConnettoreOpn is 55. VB compares names without regard to case, but ConnettoreOpn and the
    ''' ConnettoreOPN... names are still distinct identifiers, and ConnettoreOpen in the explicit
    ''' block is 687.
    ''' </summary>
    AggiornamentoAutomaticoConnettoriConnettoreOpn
    AggiornamentoAutomaticoConnettoriConnettoreOPNLogAggiornamento
    ''' <summary>
    ''' This member is 57. Connector350ListeDiApprovazione is 646, and ListeDiApprovazione shares
    ''' 646, not 57.
    ''' </summary>
    AggiornamentoAutomaticoConnettoriConnettoreOPNListeApprovazione
    AggiornamentoAutomaticoConnettoriConnettoreOPNListeApprovazioneCartellaOggetti
    AggiornamentoAutomaticoConnettoriConnettoreOPNListeApprovazioneOggettiApprovati
    AggiornamentoAutomaticoConnettoriConnettoreOPNListeApprovazioneOggettiInAttesaDiApprovazione
    AggiornamentoAutomaticoConnettoriConnettoreOPNListeApprovazioneCartellaPostazioni
    AggiornamentoAutomaticoConnettoriConnettoreOPNListeApprovazionePostazioniApprovate
    AggiornamentoAutomaticoConnettoriConnettoreOPNListeApprovazionePostazioniInAttesaDiApprovazione
    ''' <summary>
    ''' This member closes the AggiornamentoAutomatico branch at 64. ConnettoreLanleRixPortal, a
    ''' shorter name in the explicit block, is the separate literal 685.
    ''' </summary>
    AggiornamentoAutomaticoConnettoriConnettoreLanleRixPortal

    ''' <summary>
    ''' Tools is 65.
    ''' </summary>
    Tools
    ''' <summary>
    ''' ToolsSoftwareProviders is 66. NomiDriver is set to SoftwareProviders, so it is 1871.
    ''' </summary>
    ToolsSoftwareProviders
    ToolsSoftwareProvidersSoftwareProvider
    ''' <summary>
    ''' ToolsDriverClasses is 68. DriverClasses (790) and DriverClass (789) are separate literals.
    ''' </summary>
    ToolsDriverClasses
    ToolsDriverClassesDriverClass
    ''' <summary>
    ''' ToolsGestioneMail is 70. GestioneEmail is the unrelated literal 911.
    ''' </summary>
    ToolsGestioneMail
    ToolsGestioneMailConfigurazioneServer
    ''' <summary>
    ''' This member is 72, the last value before the deprecated 73 that follows.
    ''' </summary>
    ToolsGestioneMailEventi

    ''' <summary>
    ''' Keeping this member holds value 73. Removing it would move ToolsGestioneMailPostaInviata
    ''' from 74 to 73 and shift every later implicit value down by one.
    ''' </summary>
    DEPRECATO_ToolsGestioneMailLogErrori

    ''' <summary>
    ''' This member is 74 only because the deprecated member above keeps 73. LogEmailInviate (1151)
    ''' is a separate literal.
    ''' </summary>
    ToolsGestioneMailPostaInviata
    ''' <summary>
    ''' ToolsEstensioniFile is 75. Estensioni is 815, and CartellaEstensioniFile,
    ''' ConnectableFileTypes and EstensioniFileModuliStampa share that 815.
    ''' </summary>
    ToolsEstensioniFile
    ToolsEstensioniFileEstensioneFile
    ''' <summary>
    ''' ToolsModuliStampaGlobali is 77. CartellaModuliStampaGlobali is set to
    ''' ModuliStampaTicketAssetGeneric and is 1254, not 77.
    ''' </summary>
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
    ''' <summary>
    ''' The TicketSupporto sub-branch of the global print modules starts at 88. Its member for
    ''' generic modules is 89.
    ''' </summary>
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
    ''' <summary>
    ''' This member is 100, the last of the Tools branch. LocalTools follows at 101.
    ''' </summary>
    ToolsModuliStampaGlobaliTicketSupportoModuliPerOggettiHardwarePagina

    ''' <summary>
    ''' LocalTools is 101. Its branch ends at 125.
    ''' </summary>
    LocalTools
    ''' <summary>
    ''' LocalToolsModuliStampa is 102. Only a few members of this branch are reused by the explicit
    ''' block: 104, 107, 110 and 114.
    ''' </summary>
    LocalToolsModuliStampa
    LocalToolsModuliStampaElementiAsset
    ''' <summary>
    ''' This member is 104. CartellaModuliStampaLocaliServiziEnterprise and CartellaStampaLocale_304
    ''' are set to it.
    ''' </summary>
    LocalToolsModuliStampaElementiAssetModuliPerServiziEnterprise
    LocalToolsModuliStampaElementiAssetModuliPerServiziEnterpriseModuloStampa
    LocalToolsModuliStampaElementiAssetModuliPerServiziEnterprisePagina
    ''' <summary>
    ''' This member is 107, the value CartellaModuliStampaLocaliPostazioni takes.
    ''' </summary>
    LocalToolsModuliStampaElementiAssetModuliPerPostazioni
    LocalToolsModuliStampaElementiAssetModuliPerPostazioniModuloStampa
    LocalToolsModuliStampaElementiAssetModuliPerPostazioniPagina
    ''' <summary>
    ''' This member is 110, the value CartellaModuliStampaLocaliHardware takes.
    ''' </summary>
    LocalToolsModuliStampaElementiAssetModuliPerOggettiHardware
    LocalToolsModuliStampaElementiAssetModuliPerOggettiHardwareModuloStampa
    LocalToolsModuliStampaElementiAssetModuliPerOggettiHardwarePagina
    LocalToolsModuliStampaTicketSupporto
    ''' <summary>
    ''' This member is 114. CartellaModuliStampaLocali, CartellaStampaLocale_303 and
    ''' StrutturaTreeModuliLocali all resolve to it.
    ''' </summary>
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
    ''' <summary>
    ''' This member is 125. Organizzazione, on the unnumbered line that follows, is 126.
    ''' </summary>
    LocalToolsModuliStampaTicketSupportoModuliPerOggettiHardwarePagina

    ''' <summary>
    ''' Organizzazione through Sistema take 126 to 134.
    ''' </summary>
    Organizzazione
    ''' <summary>
    ''' Area is 127 and is the target of many explicit names: Aree, AreaHardware, NodoArea, area250,
    ''' Area350, TNAS_AREA, CartellaSiti and Asset_SitiDiOrganizzazioneTree among them. TN_Area is
    ''' the literal 2304 and does not match.
    ''' </summary>
    Area
    ''' <summary>
    ''' Sito is 128. Siti, sito250, IdNodoSiti, TN_Sito, CartellaBuildings and Asset_BuildingsTree
    ''' share it. NodoSito (1444) and Sede (1778) are separate literals.
    ''' </summary>
    Sito
    ''' <summary>
    ''' Building is 129. Edificio, Buildings, CartellaPiani, Piano_Filtro1 and Asset_PianiTree are
    ''' set to it. NodoBuilding is the literal 1342.
    ''' </summary>
    Building
    ''' <summary>
    ''' Piano is 130. Piani, Room_Filtro1, CartellaRooms and Asset_RoomsTree share it, while
    ''' NodoPiano is the literal 1400.
    ''' </summary>
    Piano
    ''' <summary>
    ''' Room is 131. Stanza, Rooms, Postazione_Filtro1, CartellaPostazioni and Asset_PostazioniTree
    ''' share it, while NodoRoom is the literal 1436.
    ''' </summary>
    Room
    ''' <summary>
    ''' Postazione is 132. CartellaHardware, Asset_HardwareTree, nodoMacchina and
    ''' WebVirtualDirectory take it. Nodo_Workstation (1336) and Workstation (2455) are separate
    ''' literals, and IDNodoPostazione resolves to 1605.
    ''' </summary>
    Postazione
    ''' <summary>
    ''' Hardware is 133. Device, Printer, Oggetto_hardware, NodoHardware and GSTipoSistema take it.
    ''' NODO_HARDWARE (1326), OggettiHardware (1475) and OggettoHardware (1477) are separate
    ''' literals.
    ''' </summary>
    Hardware
    ''' <summary>
    ''' Sistema is 134. sistema250, in the explicit block, is the unrelated literal 1843.
    ''' </summary>
    Sistema

    ''' <summary>
    ''' The enterprise services branch runs from 135 to 152.
    ''' </summary>
    SistemaServiziEnterprise
    ''' <summary>
    ''' This member is 136. GruppiDiServiziEnterprise (949) and GruppoDiServizi (975) are separate
    ''' explicit values.
    ''' </summary>
    SistemaServiziEnterpriseGruppiDiServizi
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServizi
    ''' <summary>
    ''' The member for an enterprise service inside its group is 138. The explicit
    ''' ServizioEnterprise is 1822, so the two are never equal.
    ''' </summary>
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServiziServizioEnterprise
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServiziServizioEnterpriseDocumenti
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServiziServizioEnterpriseDocumentiDocumento
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServiziServizioEnterpriseGruppiDiOggetti
    ''' <summary>
    ''' The object-group member here is 142, while the explicit GruppoDiOggetti is 967.
    ''' </summary>
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServiziServizioEnterpriseGruppiDiOggettiGruppoDiOggetti
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServiziServizioEnterpriseGruppiDiOggettiGruppoDiOggettiOggettoHardware
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServiziServizioEnterpriseRuoliTecnici
    ''' <summary>
    ''' The technical-role member is 145, distinct from the explicit RuoloTecnico at 1772.
    ''' </summary>
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServiziServizioEnterpriseRuoliTecniciRuoloTecnico
    SistemaServiziEnterpriseGruppiDiServiziGruppoDiServiziServizioEnterpriseRuoliTecniciRuoloTecnicoPostazione
    ''' <summary>
    ''' The enterprise flag folders take 147 to 152. They share no value with TipoFlag1Enterprise
    ''' (2110) or the other explicit TipoFlag members.
    ''' </summary>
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
    ''' <summary>
    ''' SistemaHardwareElencoSistemi is 154, the first child of SistemaHardware at 153.
    ''' </summary>
    SistemaHardwareElencoSistemi
    SistemaHardwareElencoComponenti
    SistemaHardwareModelliHardware
    SistemaHardwareModelliHardwareTipoHardware
    SistemaHardwareModelliHardwareProduttoreHardware
    ''' <summary>
    ''' The hardware-model node of this branch is 159. The explicit ModelloHardware is 1220 and has
    ''' many names of its own.
    ''' </summary>
    SistemaHardwareModelliHardwareModelloHardware
    SistemaHardwareModelliHardwareModelloHardwareCartellaAccessori
    ''' <summary>
    ''' The accessory node is 161, while ModelloHardwareAccessorio is 1227 and Accessorio is 307.
    ''' </summary>
    SistemaHardwareModelliHardwareModelloHardwareAccessorio
    SistemaHardwareModelliHardwareModelloHardwareCartellaAccessorioDi
    SistemaHardwareModelliHardwareModelloHardwareAccessoriSistemaMaster
    SistemaHardwareModelliHardwareModelloHardwareCartellaDocumenti
    SistemaHardwareModelliHardwareModelloHardwareDocumento
    ''' <summary>
    ''' The hardware flag folders take 166 to 171 in pairs of folder and item. Flag1Hardware (822)
    ''' and its names do not share these values.
    ''' </summary>
    SistemaHardwareCodiciFlag1Hardware
    SistemaHardwareCodiciFlag1HardwareCodiceFlag1Hardware
    SistemaHardwareCodiciFlag2Hardware
    SistemaHardwareCodiciFlag2HardwareCodiceFlag2Hardware
    SistemaHardwareCodiciFlag3Hardware
    ''' <summary>
    ''' This member is 171. Because the next three lines carry explicit values, this is where the
    ''' implicit run of the SistemaHardware block stops.
    ''' </summary>
    SistemaHardwareCodiciFlag3HardwareCodiceFlag3Hardware

    ''' <summary>
    ''' These four take 290 to 293, just above the last implicit value of the enum (289). That
    ''' lets them sit here in tree order without shifting any other member.
    ''' </summary>
    SistemaHardwareCaricoScarico = 290
    SistemaHardwareCaricoScarico_Carico = 291
    ''' <summary>
    ''' This member is 292. It is not Scarico (1775), which many Stype and Postazione names are set
    ''' to.
    ''' </summary>
    SistemaHardwareCaricoScarico_Scarico = 292
    ''' <summary>
    ''' This member is 293, the last value of this explicit run. PostazioneScaricoAnno (1615) is
    ''' unrelated to it.
    ''' </summary>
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
    ''' <summary>
    ''' This member is 295. TipoPost (2244) and TipoPostazione (2245) are separate explicit values.
    ''' </summary>
    SistemaPostazioniTipiPostazioneTipoPostazione = 295
    ''' <summary>
    ''' = 173 restarts the implicit run, so the six flag members take 173 to 178.
    ''' </summary>
    SistemaPostazioniCodiciFlag1Postazione = 173
    ''' <summary>
    ''' This member is 174, the implicit step after the = 173 above. Flag1Postazione (827) is a
    ''' different explicit value.
    ''' </summary>
    SistemaPostazioniCodiciFlag1PostazioneCodiceFlag1Postazione
    SistemaPostazioniCodiciFlag2Postazione
    ''' <summary>
    ''' The Flag2 folder for workstations is 175 and its item, on this line, is 176.
    ''' </summary>
    SistemaPostazioniCodiciFlag2PostazioneCodiceFlag2Postazione
    SistemaPostazioniCodiciFlag3Postazione
    ''' <summary>
    ''' This member is 178, the last value before SistemaCentriDiCosto resumes at 179.
    ''' </summary>
    SistemaPostazioniCodiciFlag3PostazioneCodiceFlag3Postazione

    ''' <summary>
    ''' These take 296 to 299 from the same free range above 289.
    ''' </summary>
    SistemaPostazioniIngressoUscita = 296
    ''' <summary>
    ''' This member is 297. Ingresso (1098) and PostIngresso (1626) are unrelated to it.
    ''' </summary>
    SistemaPostazioniIngressoUscita_Ingresso = 297
    ''' <summary>
    ''' This member is 298. Uscita (2438) and PostUscita (1628) are separate values.
    ''' </summary>
    SistemaPostazioniIngressoUscita_Uscita = 298
    ''' <summary>
    ''' This member is 299. Accessi_Negati takes 300, so the free range from 290 to 299 is now used
    ''' up.
    ''' </summary>
    SistemaPostazioniIngressoUscita_UscitaRaccoglitoreAnno = 299

    ''' <summary>
    ''' = 179 continues after 178. The Fornitori branch then runs to 204.
    ''' </summary>
    SistemaCentriDiCosto = 179
    ''' <summary>
    ''' The first-level cost centre folder is 180. TipoCentroCosto (2096) and CCostoFn (554) are
    ''' what the explicit cost-centre names resolve to.
    ''' </summary>
    SistemaCentriDiCostoCentroCosto
    ''' <summary>
    ''' This member is 181, while CentroSubCosto is 609.
    ''' </summary>
    SistemaCentriDiCostoCentroSubCosto
    ''' <summary>
    ''' This member is 182, while CentroSubSubCosto is 614.
    ''' </summary>
    SistemaCentriDiCostoCentroSubSubCosto
    ''' <summary>
    ''' SistemaFornitori is 183, and the explicit Fornitori is 909.
    ''' </summary>
    SistemaFornitori
    ''' <summary>
    ''' The supplier node is 184. Fornitore is 893 and is shared by more than twenty explicit names.
    ''' </summary>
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
    ''' <summary>
    ''' The supplier contracts folder is 192. It lands there because the three deprecated members
    ''' above keep 189 to 191.
    ''' </summary>
    SistemaFornitoriFornitoreContratti
    SistemaFornitoriFornitoreContrattiContratto
    SistemaFornitoriFornitoreContrattiContrattoGrafici
    SistemaFornitoriFornitoreContrattiContrattoGraficiBacklog
    SistemaFornitoriFornitoreContrattiContrattoGraficiSLA
    SistemaFornitoriFornitoreContrattiContrattoGraficiValutazione
    DEPRECATO_SistemaFornitoriFornitoreContrattiContrattoGraficiGuasti
    DEPRECATO_SistemaFornitoriFornitoreContrattiContrattoGraficiSospensioni
    DEPRECATO_SistemaFornitoriFornitoreContrattiContrattoGraficiRiparazioni
    ''' <summary>
    ''' This member is 201. Priorità (1632) and OrdinePriorità (1498) are separate explicit values.
    ''' </summary>
    SistemaFornitoriFornitoreContrattiContrattoTipiPriorità
    SistemaFornitoriFornitoreContrattiContrattoTipiPrioritàTipoPriorità
    ''' <summary>
    ''' This member is 203. Coperture (747) and ContrattoTipoCoperturaMenuAttivo (737) are separate
    ''' explicit values.
    ''' </summary>
    SistemaFornitoriFornitoreContrattiContrattoTipiCopertura
    SistemaFornitoriFornitoreContrattiContrattoTipiCoperturaTipoCopertura

    ''' <summary>
    ''' SistemaTicketSupporto is 205. The deprecated chart members below hold 212 to 214.
    ''' </summary>
    SistemaTicketSupporto
    ''' <summary>
    ''' The ticket types folder is 206, and the explicit TipoTicket is 2287.
    ''' </summary>
    SistemaTicketSupportoTipiDiTicket
    SistemaTicketSupportoTipiDiTicketTipoDiTicket
    ''' <summary>
    ''' This member is 208. Grafici in the explicit block is 913.
    ''' </summary>
    SistemaTicketSupportoGrafici
    SistemaTicketSupportoGraficiBacklog
    SistemaTicketSupportoGraficiSLA
    SistemaTicketSupportoGraficiValutazione
    DEPRECATO_SistemaTicketSupportoGraficiGuasti
    DEPRECATO_SistemaTicketSupportoGraficiSospensioni
    DEPRECATO_SistemaTicketSupportoGraficiRiparazioni
    ''' <summary>
    ''' PianiOperativi is 215. The three deprecated chart members above keep it from sliding down to
    ''' 212.
    ''' </summary>
    SistemaTicketSupportoPianiOperativi
    SistemaTicketSupportoPianiOperativiPiani
    SistemaTicketSupportoPianiOperativiPianiPianoOperativo1
    SistemaTicketSupportoPianiOperativiPianiPianoOperativo2
    ''' <summary>
    ''' This member is 219. TipoPianoOperativo3 is 2234.
    ''' </summary>
    SistemaTicketSupportoPianiOperativiPianiPianoOperativo3
    SistemaTicketSupportoPianiOperativiPianiPianoOperativo3Versioni
    SistemaTicketSupportoPianiOperativiPianiPianoOperativo3VersioniVersione
    SistemaTicketSupportoPianiOperativiPianiPianoOperativo3Bozze
    SistemaTicketSupportoPianiOperativiPianiPianoOperativo3BozzeBozza
    ''' <summary>
    ''' The Registri folder is 224, and its three children take 225 to 227.
    ''' </summary>
    SistemaTicketSupportoPianiOperativiRegistri
    SistemaTicketSupportoPianiOperativiRegistriRegistri1
    SistemaTicketSupportoPianiOperativiRegistriRegistri2
    ''' <summary>
    ''' This member is 227, the last value before the deprecated contracts block at 228.
    ''' </summary>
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

    ''' <summary>
    ''' SistemaTicketSupportoGruppiSupporto is 240 only because the twelve deprecated members above
    ''' keep their slots.
    ''' </summary>
    SistemaTicketSupportoGruppiSupporto
    ''' <summary>
    ''' This member is 241. The explicit TipoGruppoSupporto1 is 2127, and TIPO_GRUPPO_SUPPORTO_1 is
    ''' yet another literal, 2065.
    ''' </summary>
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto1
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto1Grafici
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto1GraficiBacklog
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto1GraficiSLA
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto1GraficiValutazione
    ''' <summary>
    ''' This member is 246. The explicit TipoGruppoSupporto2 is 2129, and TIPO_GRUPPO_SUPPORTO_2 is
    ''' 2066.
    ''' </summary>
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto2
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto2Grafici
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto2GraficiBacklog
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto2GraficiSLA
    SistemaTicketSupportoGruppiSupportoTipoGruppoSupporto2GraficiValutazione
    ''' <summary>
    ''' This member is 251, while the explicit GruppoSupporto is 1020.
    ''' </summary>
    SistemaTicketSupportoGruppiSupportoGruppoSupporto
    SistemaTicketSupportoGruppiSupportoGruppoSupportoGrafici
    SistemaTicketSupportoGruppiSupportoGruppoSupportoGraficiBacklog
    SistemaTicketSupportoGruppiSupportoGruppoSupportoGraficiSLA
    SistemaTicketSupportoGruppiSupportoGruppoSupportoGraficiValutazione
    ''' <summary>
    ''' The operator node is 256. The explicit Operatore is 1480.
    ''' </summary>
    SistemaTicketSupportoGruppiSupportoOperatore
    SistemaTicketSupportoGruppiSupportoOperatoreGrafici
    ''' <summary>
    ''' This member is 258. OperatoreGraficoBacklogGruppo is 1484, and
    ''' GraficoBacklogOperatoreSupportoNT350LL is set to that 1484.
    ''' </summary>
    SistemaTicketSupportoGruppiSupportoOperatoreGraficiBacklogGruppo
    SistemaTicketSupportoGruppiSupportoOperatoreGraficiBacklogOrganizzazione
    SistemaTicketSupportoGruppiSupportoOperatoreGraficiSLAGruppo
    SistemaTicketSupportoGruppiSupportoOperatoreGraficiSLAOrganizzazione
    SistemaTicketSupportoGruppiSupportoOperatoreGraficiValutazioneGruppo
    SistemaTicketSupportoGruppiSupportoOperatoreGraficiValutazioneOrganizzazione
    ''' <summary>
    ''' SistemaTicketSupportoCodici is 264, the last value before the deprecated codes at 265 and
    ''' 266.
    ''' </summary>
    SistemaTicketSupportoCodici

    ''' <summary>
    ''' Deprecated members hold 265 and 266.
    ''' </summary>
    DEPRECATO_SistemaTicketSupportoCodiciGuasti
    ''' <summary>
    ''' This deprecated member holds 266, which keeps SistemaTicketSupportoCodiciTipiProblema at
    ''' 267.
    ''' </summary>
    DEPRECATO_SistemaTicketSupportoCodiciGuastiGuasto

    ''' <summary>
    ''' SistemaTicketSupportoCodiciTipiProblema is 267.
    ''' </summary>
    SistemaTicketSupportoCodiciTipiProblema
    ''' <summary>
    ''' This member is 268. The explicit TipoProblema1 is 2254.
    ''' </summary>
    SistemaTicketSupportoCodiciTipiProblemaTipoProblema1
    SistemaTicketSupportoCodiciTipiProblemaTipoProblema2
    SistemaTicketSupportoCodiciTipiProblemaTipoProblema3
    ''' <summary>
    ''' The suspension codes folder is 271, and TipoSospensione is 2284.
    ''' </summary>
    SistemaTicketSupportoCodiciSospensioni
    SistemaTicketSupportoCodiciSospensioniSospensione

    ''' <summary>
    ''' Deprecated members hold 273 and 274.
    ''' </summary>
    DEPRECATO_SistemaTicketSupportoCodiciRiparazioni
    ''' <summary>
    ''' This deprecated member holds 274, which keeps SistemaTicketSupportoCodiciTipiSoluzione at
    ''' 275.
    ''' </summary>
    DEPRECATO_SistemaTicketSupportoCodiciRiparazioniRiparazione

    ''' <summary>
    ''' SistemaTicketSupportoCodiciTipiSoluzione is 275. The flag members end at 287.
    ''' </summary>
    SistemaTicketSupportoCodiciTipiSoluzione
    ''' <summary>
    ''' This member is 276, while TipoSoluzione1 is 2280.
    ''' </summary>
    SistemaTicketSupportoCodiciTipiSoluzioneTipoSoluzione1
    SistemaTicketSupportoCodiciTipiSoluzioneTipoSoluzione2
    SistemaTicketSupportoCodiciTipiSoluzioneTipoSoluzione3
    SistemaTicketSupportoCodiciTipiSoluzioneTipoSoluzione3OperazioneGoTo
    ''' <summary>
    ''' The ancillary services folder is 280. ServizioAccessorioStrumentazione is 1821 and is what
    ''' ServizioAccessorio and its variants resolve to.
    ''' </summary>
    SistemaTicketSupportoCodiciServiziAccessori
    SistemaTicketSupportoCodiciServiziAccessoriServizioAccessorio
    ''' <summary>
    ''' The ticket flag folders take 282 to 287. TkFase1Flag1 (2301) and its family sit in the
    ''' explicit range.
    ''' </summary>
    SistemaTicketSupportoCodiciFlag1
    SistemaTicketSupportoCodiciFlag1CodiceFlag1
    SistemaTicketSupportoCodiciFlag2
    SistemaTicketSupportoCodiciFlag2CodiceFlag2
    SistemaTicketSupportoCodiciFlag3
    ''' <summary>
    ''' This member is 287, followed by the two deprecated members that hold 288 and 289.
    ''' </summary>
    SistemaTicketSupportoCodiciFlag3CodiceFlag3

    ''' <summary>
    ''' These are the last implicit values, 288 and 289. A member added below without a value
    ''' would get 290 and duplicate SistemaHardwareCaricoScarico. Give new members an explicit
    ''' value from 300 up.
    ''' </summary>
    DEPRECATO_SistemaTicketSupportoCodiciWorkInfo
    ''' <summary>
    ''' This member is 289, the highest value produced without an explicit number.
    ''' </summary>
    DEPRECATO_SistemaTicketSupportoCodiciWorkInfoCodiceWorkinfo

    ''' <summary>
    ''' Node kinds that the tree code of parts 012, 007 and 004 names and that no member above
    ''' carries, added in name order with explicit values from 300 up. A member given another
    ''' member's name (Sito_Filtro1 = Area) is the kind the tree's loaders build for the node that name
    ''' stands for in the file that tests it, so that every caller meets the same kind.
    ''' </summary>
    Accessi_Negati = 300
    ''' <summary>
    ''' The access-denied names here and later (301, 302, 303, 304, 306, 309, 375, 811, 1073, 1105,
    ''' 1306, 1307, 1339) are all separate literals. A comparison with one of them does not match
    ''' the others.
    ''' </summary>
    ACCESSO_NEGATO = 301
    ACCESSO_VIETATO = 302
    AccessoAiDatiNegato = 303
    ACCESSONEGATO = 304
    AccessoNegato_STATO_CONNESSIONE = 305
    AccessoNonAutorizzato = 306
    Accessorio = 307
    ''' <summary>
    ''' This member takes ModelloHardwareAccessorio's value, 1227, even though that member is
    ''' declared further down. Slot 308 stays empty.
    ''' </summary>
    Accessorio_Di_Modello_Hardware_Primo_Valore = ModelloHardwareAccessorio
    AccessoVietato = 309
    AccountXModuliStampa = 310
    AccountXModuliStampaPDA = 311
    AccountXModuliStampaPDAViewPagine = 312
    AccountXModuliStampaViewPagine = 313
    AccountXRicevutaPianoOperativo = 314
    AccountXRicevutaPianoOperativoPagine = 315
    ''' <summary>
    ''' AccountXUtentiGruppiTabRuoli is set to Ruolo, 1771. CartellaRuoliDataBase and NuovoRuolo
    ''' share that value.
    ''' </summary>
    AccountXUtentiGruppiTabRuoli = Ruolo
    Aggiornamento_Log = 317
    AlberoTipiGruppoSupporto_TipoGruppoSupporto2Totale = 318
    ALTRO = 319
    ''' <summary>
    ''' This member takes the explicit Scarico, 1775, not SistemaHardwareCaricoScarico_Scarico
    ''' (292).
    ''' </summary>
    AnniPostazioneScarico_Filtro1 = Scarico
    AnniRoomUscita_Filtro1 = PostUscita
    ''' <summary>
    ''' This member is set to AnnoPostazioneScaricamento, declared five lines below, and so is 327.
    ''' HARDWARE_EOL_ISTANZIATO shares that 327.
    ''' </summary>
    ANNO_HARDWARE_IN_MAGAZZINO = AnnoPostazioneScaricamento
    ANNO_POSTAZIONE_DEST_INSTALLATA = AnnoScaricamento
    ANNO_POSTAZIONE_EOL = Scarico
    ''' <summary>
    ''' ANNO_ROOM_USCITA is set to AnnoScaricamento (330), while AnnoRoomUscita, four lines below,
    ''' is set to RoomUscitaAnniScaricamento (1746). The two names read alike but never compare
    ''' equal.
    ''' </summary>
    ANNO_ROOM_USCITA = AnnoScaricamento
    ANNO_TRASF_ROOM_USCITA = 326
    AnnoPostazioneScaricamento = 327
    ''' <summary>
    ''' This member resolves to PostazioneScaricoAnno, 1615. AnnoScaricoHardware,
    ''' AnnoScaricoElencoHardware, StypePostazioneScaricoAnno and the Asset and TuttiGliOggetti
    ''' variants share the same value.
    ''' </summary>
    AnnoPostazioneScarico = PostazioneScaricoAnno
    AnnoRoomUscita = RoomUscitaAnniScaricamento
    AnnoScaricamento = 330
    AnnoScaricoElencoHardware = PostazioneScaricoAnno
    AnnoScaricoHardware = PostazioneScaricoAnno
    Apparecchiatura = 333
    ''' <summary>
    ''' This member is 738 (ContrattoTipoCoperturaMenuAttivo350), one above
    ''' ContrattoTipoCoperturaMenuAttivo at 737. The coverage names are split between those two
    ''' values.
    ''' </summary>
    Applicazione_di_copertura = ContrattoTipoCoperturaMenuAttivo350
    ''' <summary>
    ''' area250 and most Area-named members take Area's implicit 127, so a node built under any of
    ''' them matches a test against Area.
    ''' </summary>
    area250 = Area
    Area350 = Area
    AREA_CARICO_DATA = Carico
    AREA_DATA = Area
    Area_NET350 = Area
    AREA_SCARICO_250_DATA = Scarico
    AreaHardware = Area
    AreaServerDB250 = Area
    AreaSpazio = Area
    ''' <summary>
    ''' The 250 and 350 variants differ throughout this block. AreaTipoPostazione250 is the literal
    ''' 344, while AreaTipoPostazione350 is 127. Building (396 and 129), Piano (1549 and 130), Room
    ''' (1744 and 131), Sito (1865 and 128) and Organizzazione (1511 and 126) follow the same split.
    ''' </summary>
    AreaTipoPostazione250 = 344
    AreaTipoPostazione350 = Area
    Aree = Area
    asset250 = 347
    Asset_AnniPostazioneScarico = Scarico
    Asset_AnniPostazioneScaricoHardware = PostazioneScaricoAnno
    Asset_AnniRoomUscita = PostUscita
    Asset_AnniRoomUscitaPostazioni = RoomUscitaAnniScaricamento
    ''' <summary>
    ''' Each Asset_...Tree name carries the value of the level above the one it names.
    ''' Asset_BuildingsTree is Sito (128), Asset_PianiTree is Building, Asset_RoomsTree is Piano,
    ''' Asset_PostazioniTree is Room and Asset_HardwareTree is Postazione.
    ''' </summary>
    Asset_BuildingsTree = Sito
    Asset_HardwareNelGruppoOggetti = GruppoDiOggetti
    ''' <summary>
    ''' This member is Carico, 401. ASSET_STOCK, CARTELLA_HARDWARE_EOL, Postazione_di_carico and the
    ''' Stype and TN variants of carico share that value.
    ''' </summary>
    Asset_HardwarePostazioneTree = Carico
    Asset_HardwareTree = Postazione
    Asset_Operatore = Operatore
    Asset_Operatore_BacklogGrafico_Nel_gruppo = GraficoBacklogOperatore
    Asset_Operatore_BacklogGrafico_Nell_organizzazione = GraficoBacklogOperatoreInOrganizzazione
    ''' <summary>
    ''' This one is a literal, 359. The operator chart names around it are set to values from 922 to
    ''' 936 in the Grafico range.
    ''' </summary>
    Asset_Operatore_Grafici = 359
    ''' <summary>
    ''' SOL and SLA are different members here. GraficoSOLOperatore is 935 and GraficoSLA is 929.
    ''' </summary>
    Asset_Operatore_SLAGrafico_Nel_gruppo = GraficoSOLOperatore
    Asset_Operatore_SLAGrafico_Nell_organizzazione = GraficoSOLOperatoreInOrganizzazione
    Asset_PianiTree = Building
    Asset_PostazioniTree = Room
    Asset_RoomsTree = Piano
    Asset_SitiDiOrganizzazioneTree = Area
    ASSET_STOCK = Carico
    assetinventario250 = 367
    AssetYear = RoomUscitaAnniScaricamento
    AstrazioneDESC_LIVELLO1_TipoProblema2TipoGruppoSupporto1 = 369
    AstrazioneDESC_LIVELLO2_TipoProblema2TipoGruppoSupporto1 = 370
    ''' <summary>
    ''' This member is CartellaAccessori, 408. CartellaAccessoriDiModelliHardware,
    ''' NuovoModelloHardware_Filtro1 and StrutturaIconeAccessori share the same value.
    ''' </summary>
    attAccessoriModello300 = CartellaAccessori
    ''' <summary>
    ''' This member is CartellaSistemiMasterDiModelloHardware, 491, declared further down.
    ''' </summary>
    attAccessorioDiModello300 = CartellaSistemiMasterDiModelloHardware
    attDocumentiModello300 = CartellaDocumenti
    attModello300 = ModelloHardware
    AvvisoAccessoNegato = 375
    Azienda = 376
    ''' <summary>
    ''' Azienda itself is the literal 376, but its two filter members take UtenteOGruppoNT (2440)
    ''' and UtenteOGruppoSQL (2441).
    ''' </summary>
    Azienda_Filtro1 = UtenteOGruppoNT
    Azienda_Filtro2 = UtenteOGruppoSQL
    Aziende = 379
    Backlog = 380
    Backup1 = 381
    ''' <summary>
    ''' The seven Budget members are consecutive literals from 382 to 388, because no line between
    ''' them is set to another member.
    ''' </summary>
    BudgetArea = 382
    BudgetBuilding = 383
    BudgetGruppoDiServizi = 384
    BudgetOrganizzazione = 385
    BudgetPiano = 386
    BudgetRoom = 387
    BudgetSito = 388
    building250 = Building
    Building350 = Building
    BUILDING_DATA = Building
    Building_NET350 = Building
    BuildingHardware = Building
    Buildings = Building
    BuildingServerDB250 = Building
    ''' <summary>
    ''' This member is the literal 396, while BuildingTipoPostazione350, on the next line, is
    ''' Building's 129.
    ''' </summary>
    BuildingTipoPostazione250 = 396
    BuildingTipoPostazione350 = Building
    CARAMBOLASHARES = Condivisione_Script
    CaricamentoDati = 399
    caricatore = 400
    ''' <summary>
    ''' Carico is 401, one above caricatore (400). It differs from
    ''' SistemaHardwareCaricoScarico_Carico, which is 291.
    ''' </summary>
    Carico = 401
    CartaDiServizio = GruppoDiServizi
    CARTELLA_FORNITORI = Fornitori
    ''' <summary>
    ''' The EOL names fall on three values: CARTELLA_HARDWARE_EOL is Carico (401),
    ''' ANNO_POSTAZIONE_EOL is Scarico (1775) and HARDWARE_EOL_ISTANZIATO is 327.
    ''' </summary>
    CARTELLA_HARDWARE_EOL = Carico
    CARTELLA_LISTA_COPERTURE = 405
    CARTELLA_LISTA_PRIORITÀ = 406
    ''' <summary>
    ''' This member is GruppiDiServiziEnterprise (949), while CartellaGruppiDiServiziEnterprise is
    ''' GruppoServiziEnterprise (1015). The two folder names do not compare equal.
    ''' </summary>
    CARTELLA_SERVIZI_ENTERPRISE = GruppiDiServiziEnterprise
    CartellaAccessori = 408
    CartellaAccessoriDiModelliHardware = CartellaAccessori
    CartellaAree = 410
    CartellaBuildings = Sito
    CartellaCaricamentoInCorso = 412
    ''' <summary>
    ''' The three cost-centre folders each take the value of the level above their name.
    ''' CartellaCentriCosto is CCostoFn (554), CartellaCentriSubCosto is TipoCentroCosto (2096) and
    ''' CartellaCentriSubSubCosto is CentroSubCosto (609).
    ''' </summary>
    CartellaCentriCosto = CCostoFn
    CartellaCentriSubCosto = TipoCentroCosto
    CartellaCentriSubSubCosto = CentroSubCosto
    CartellaContenitoreDocumenti = CartellaDocumenti
    CartellaContratti = GruppoContrattiFornitore
    CartellaContrattiTipiCopertura = OrdineCoperture
    CartellaContrattiTipiImporti = SupportoCmt
    CartellaContrattiTipiPriorità = OrdinePriorità
    CartellaContrattiTipiSubImporti = Priorità
    CartellaContrattiTipiSubSubImporti = Coperture
    ''' <summary>
    ''' CartellaDocumenti is 423. attDocumentiModello300, CartellaContenitoreDocumenti,
    ''' NuovoModelloHardware_Filtro3 and StrutturaIconeModelliDocumenti share it.
    ''' CartellaDocumentiServizioEnterprise is Documenti, 783.
    ''' </summary>
    CartellaDocumenti = 423
    CartellaDocumentiModelloHardware = CartellaDocumenti
    CartellaDocumentiServizioEnterprise = Documenti
    CartellaEstensioniFile = Estensioni
    CartellaFornitori = Fornitori
    CartellaGrafici = 428
    cartellaGraficiContratto = 429
    CartellaGraficiGruppoSupporto = 430
    CartellaGraficiOperatoreSupportoNT350LL = 431
    CartellaGruppiDiOggetti = GruppiDiOggetti
    CartellaGruppiDiServiziEnterprise = GruppoServiziEnterprise
    CartellaGruppiSupporto = GruppoSupportoLevel1
    CartellaHardware = Postazione
    CartellaHardwareOrganizzazione = Carico
    CartellaMacroOrganizzazioni = MacroOrganizzazioni
    ''' <summary>
    ''' Model and manufacturer folders also sit one level up. CartellaModelliHardware is Produttore
    ''' (1640), and CartellaProduttoriHardware is TipoHardware (2138).
    ''' </summary>
    CartellaModelliHardware = Produttore
    CartellaModuliStampa = 439
    CartellaModuliStampaFlag1 = 440
    CartellaModuliStampaFlag2 = 441
    CartellaModuliStampaFlag3 = 442
    CartellaModuliStampaGlobali = ModuliStampaTicketAssetGeneric
    CartellaModuliStampaGlobaliContratti = 444
    CartellaModuliStampaGlobaliHardware = ModuliStampaGlobaliHardware
    CartellaModuliStampaGlobaliOperatori = 446
    CartellaModuliStampaGlobaliPostazioni = ModuliStampaPostazione
    CartellaModuliStampaGlobaliServiziAccessori = 448
    CartellaModuliStampaGlobaliServiziEnterprise = ModuliStampaServizi
    CartellaModuliStampaLinguaggio = 450
    CartellaModuliStampaLocali = LocalToolsModuliStampaTicketSupportoModuliGenerici
    CartellaModuliStampaLocaliContratti = 452
    CartellaModuliStampaLocaliHardware = LocalToolsModuliStampaElementiAssetModuliPerOggettiHardware
    CartellaModuliStampaLocaliOperatori = 454
    CartellaModuliStampaLocaliPostazioni = LocalToolsModuliStampaElementiAssetModuliPerPostazioni
    CartellaModuliStampaLocaliServiziAccessori = 456
    CartellaModuliStampaLocaliServiziEnterprise = LocalToolsModuliStampaElementiAssetModuliPerServiziEnterprise
    CartellaModuliStampaTipoSistemaOperativo = 458
    CartellaModuliStampaVersioneSistemaOperativo = 459
    CartellaOggettiHardware = GruppoDiOggetti
    CartellaOperatori = GruppoSupporto
    CartellaOrganizzazioni = 462
    CartellaPaginaStampaLocale_302 = 463
    ''' <summary>
    ''' The local page folders 303 and 304 take ModuloStampaBollaEntrataMerce (1261) and
    ''' ModuloStampaSottoConto (1273). The other versions of the same name have literals of their
    ''' own.
    ''' </summary>
    CartellaPaginaStampaLocale_303 = ModuloStampaBollaEntrataMerce
    CartellaPaginaStampaLocale_304 = ModuloStampaSottoConto
    CartellaPaginaStampaLocale_305 = 466
    CartellaPaginaStampaLocale_306 = 467
    CartellaPaginaStampaLocale_307 = 468
    CartellaPaginaStampaLocale_350 = 469
    CartellaPagineModuliStampa = 470
    CartellaPagineModuliStampaFlag1 = 471
    CartellaPagineModuliStampaFlag2 = 472
    CartellaPagineModuliStampaFlag3 = 473
    CartellaPagineModuliStampaLinguaggio = 474
    CartellaPagineModuliStampaTipoSistemaOperativo = 475
    CartellaPagineModuliStampaVersioneSistemaOperativo = 476
    CartellaPiani = Building
    CartellaPostazioni = Room
    CartellaPostazioniOrganizzazione = PostIngresso
    CartellaProduttoriHardware = TipoHardware
    CartellaQGFlag1 = Flag1
    CartellaQGFlag2 = Flag2
    CartellaQGFlag3 = Flag3
    CartellaRegioni = Regioni
    CartellaRooms = Piano
    CartellaRuoliDataBase = Ruolo
    CartellaRuoliTecnici = RuoliTecnici
    CartellaRuoliTecniciServizioEnterprise = RuoliTecnici
    CartellaServiziAccessori = Servizio
    ''' <summary>
    ''' This member is set to the member declared on the next line, 491. Its own slot, 490, stays
    ''' unused.
    ''' </summary>
    CartellaSistemiMasterACuiQuestoModeloÈAccessorio = CartellaSistemiMasterDiModelloHardware
    CartellaSistemiMasterDiModelloHardware = 491
    CartellaSiti = Area
    ''' <summary>
    ''' CartellaSitiLanleRix is 493. ConnettoreLanleRixCon_CaricaSiti and ConnettoreLanleRixConSiti
    ''' share the same value.
    ''' </summary>
    CartellaSitiLanleRix = 493
    CartellaStampaLocale_302 = 494
    CartellaStampaLocale_303 = LocalToolsModuliStampaTicketSupportoModuliGenerici
    CartellaStampaLocale_304 = LocalToolsModuliStampaElementiAssetModuliPerServiziEnterprise
    CartellaStampaLocale_305 = 497
    CartellaStampaLocale_306 = 498
    CartellaStampaLocale_307 = 499
    CartellaStampaLocale_350 = 500
    CartellaTecnici = Tecnici
    CartellaTipiChiamata = TipoTicket
    cartellaTipiCoperturaContratto = OrdineCoperture
    ''' <summary>
    ''' The CartellaTipiFlag members map as follows: the plain folder goes to TkFase1FlagN (2301 to
    ''' 2303), the Hardware folder to TipoFlagNHdw, the Postazione folder to TipoFlagNPost, and the
    ''' ServizioEnterprise folder to TipoFlagNEnterprise.
    ''' </summary>
    CartellaTipiFlag1 = TkFase1Flag1
    CartellaTipiFlag1Hardware = TipoFlag1Hdw
    CartellaTipiFlag1Postazione = TipoFlag1Post
    CartellaTipiFlag1ServizioEnterprise = TipoFlag1Enterprise
    CartellaTipiFlag2 = TkFase1Flag2
    CartellaTipiFlag2Hardware = TipoFlag2Hdw
    CartellaTipiFlag2Postazione = TipoFlag2Post
    CartellaTipiFlag2ServizioEnterprise = TipoFlag2Enterprise
    CartellaTipiFlag3 = TkFase1Flag3
    CartellaTipiFlag3Hardware = TipoFlag3Hdw
    CartellaTipiFlag3Postazione = TipoFlag3Post
    CartellaTipiFlag3ServizioEnterprise = TipoFlag3Enterprise
    CartellaTipiGuasto = GuastoFn
    CartellaTipiHardware = TipoHdw
    CartellaTipiPianiOperativiBozze = RaggruppamentoTipiPianoOperativoBozze3
    CartellaTipiPianiOperativiVersioni = RaggruppamentoTipiPianoOperativoVersioni3
    CartellaTipiPostazione = TipoPost
    cartellaTipiPrioritàContratto = OrdinePriorità
    ''' <summary>
    ''' Problem folder N takes the value of TipoProblema at one level lower. Folder 1 is
    ''' TipoProblema (2253), folder 2 is TipoProblema1 (2254) and folder 3 is TipoProblema2 (2261).
    ''' The TipiSoluzione folders follow the same offset.
    ''' </summary>
    CartellaTipiProblema1 = TipoProblema
    CartellaTipiProblema2 = TipoProblema1
    CartellaTipiProblema3 = TipoProblema2
    CartellaTipiRiparazione = SupportoRip
    CartellaTipiSoluzione1 = TipoSoluzione
    CartellaTipiSoluzione2 = TipoSoluzione1
    CartellaTipiSoluzione3 = TipoSoluzione2
    CartellaTipiSospensione = TipoSospensione
    ''' <summary>
    ''' WorkFlow1 is the literal 530, but WorkFlow2 and WorkFlow3 take TipoPianoOperativo1 (2232)
    ''' and TipoPianoOperativo2 (2233). That is again one step below their number.
    ''' </summary>
    CartellaTipiWorkFlow1 = 530
    CartellaTipiWorkFlow2 = TipoPianoOperativo1
    CartellaTipiWorkFlow3 = TipoPianoOperativo2
    CartellaTipiWorkInfo = Workinfo
    CartellaUtentiELogin = Utente
    CartellePaginaStampaGlobale_302 = ModuliStampaFattureAcquisto
    CartellePaginaStampaGlobale_303 = 536
    CartellePaginaStampaGlobale_350 = ModuliStampaSconosciuto
    CartellePaginaSubReportGlobale_302 = 538
    CartellePaginaSubReportGlobale_350 = 539
    CartelleStampaGlobali_350 = ModuliStampaServizi
    CartelleSubReportGlobali_302 = 541
    CartelleSubReportGlobali_305 = 542
    CartelleSubReportGlobali_350 = 543
    CartelleTemplateStampa_302 = ModuliStampaTicketAssetGeneric
    CartelleTemplateStampa_303 = 545
    CartelleTemplateStampa_304 = 546
    CatalogoInterno = 547
    categoria = GruppiDiOggetti
    CategoriaAssetPerSerialNumber = 549
    CategoriaFlag = 550
    ''' <summary>
    ''' This member is ModelloHardwareAccessorioInternoMaster, 1229.
    ''' ContenitoreModelliHardwareMaster, ModelloHardwareMaster and SISTEMA_MASTER share the same
    ''' value.
    ''' </summary>
    CategoriaHardware = ModelloHardwareAccessorioInternoMaster
    CategorieCoperture = Coperture
    CategoriePriorita = Priorità
    ''' <summary>
    ''' CCostoFn is 554. CentriDiCosto, CentroCosto_Filtro1, CartellaCentriCosto and
    ''' TipoNodoAlberoStrutturaCentriDiCosto resolve to it.
    ''' </summary>
    CCostoFn = 554
    CentriCosto = TipoCentroCosto
    CentriDiCosto = CCostoFn
    ''' <summary>
    ''' The plural Centri...Livello names sit one level above the singular ones.
    ''' CentridiCostodiPrimoLivello is 554, while Centro_di_costo_di_primo_livello and
    ''' CentroCostoPrimoLivello are TipoCentroCosto (2096).
    ''' </summary>
    CentridiCostodiPrimoLivello = CCostoFn
    CentridiCostodiSecondoLivello = TipoCentroCosto
    CentridiCostodiTerzoLivello = CentroSubCosto
    CentriSubCosto = CentroSubCosto
    CentriSubSubCosto = CentroSubSubCosto
    CENTRO_COSTO_DATA = TipoCentroCosto
    Centro_di_costo_di_primo_livello = TipoCentroCosto
    Centro_di_costo_di_secondo_livello = CentroSubCosto
    Centro_di_costo_di_terzo_livello = CentroSubSubCosto
    ''' <summary>
    ''' Centro_Sub_Costo is TipoCentroCosto (2096), not CentroSubCosto (609), despite the name.
    ''' CentriSubCosto and CENTRO_SUB_COSTO_DATA do take 609.
    ''' </summary>
    Centro_Sub_Costo = TipoCentroCosto
    CENTRO_SUB_COSTO_DATA = CentroSubCosto
    CENTRO_SUB_SUB_COSTO_DATA = CentroSubSubCosto
    CentroCosto = TipoCentroCosto
    CentroCosto1Hardware = TipoCentroCosto
    CentroCosto2Hardware = CentroSubCosto
    CentroCosto350 = TipoCentroCosto
    CentroCosto3Hardware = CentroSubSubCosto
    CentroCosto_1 = TipoCentroCosto
    CentroCosto_2 = CentroSubCosto
    CentroCosto_3 = CentroSubSubCosto
    CentroCosto_Filtro1 = CCostoFn
    CentroCostoLivello1 = TipoCentroCosto
    CentroCostoLivello2 = CentroSubCosto
    CentroCostoLivello3 = CentroSubSubCosto
    CentroCostoPrimoLivello = TipoCentroCosto
    centrocostoprimolivello250 = TipoCentroCosto
    CentroCostoPrimoLivelloElencoHardware = TipoCentroCosto
    CentroCostoPrimoLivelloServerDB250 = TipoCentroCosto
    CentroCostoSecondoLivello = CentroSubCosto
    centrocostosecondolivello250 = CentroSubCosto
    CentroCostoSecondoLivelloElencoHardware = CentroSubCosto
    CentroCostoSecondoLivelloServerDB250 = CentroSubCosto
    CentroCostoTerzoLivello = CentroSubSubCosto
    centrocostoterzolivello250 = CentroSubSubCosto
    CentroCostoTerzoLivelloElencoHardware = CentroSubSubCosto
    CentroCostoTerzoLivelloServerDB250 = CentroSubSubCosto
    CentroCostoTipoPostazione350 = TipoCentroCosto
    CentroDiCosto = TipoCentroCosto
    CentroDiCosto1_NET350 = TipoCentroCosto
    CentroDiCosto1Livello = TipoCentroCosto
    CentroDiCosto2_NET350 = CentroSubCosto
    CentroDiCosto2Livello = CentroSubCosto
    CentroDiCosto3_NET350 = CentroSubSubCosto
    CentroDiCosto3Livello = CentroSubSubCosto
    CentroDiCostoDiPrimoLivello = TipoCentroCosto
    CentroDiCostoDiSecondoLivello = CentroSubCosto
    CentroDiCostoDiTerzoLivello = CentroSubSubCosto
    CentroDiCostoPrimoLivello = TipoCentroCosto
    CentroDiCostoSecondoLivello = CentroSubCosto
    CentroDiCostoTerzoLivello = CentroSubSubCosto
    ''' <summary>
    ''' These two are literals (607 and 608), unlike the other _NET350 cost-centre members, which
    ''' take the shared cost-centre values.
    ''' </summary>
    CentroDiCostoVuoto_NET350 = 607
    CentroDiCostoVuotoFantasma_NET350 = 608
    ''' <summary>
    ''' CentroSubCosto is 609, the value every second-level cost-centre name above resolves to.
    ''' </summary>
    CentroSubCosto = 609
    CentroSubCosto350 = CentroSubCosto
    CentroSubCosto_Filtro1 = CentroSubCosto
    CentroSubCosto_SubSubCosto = CentroSubCosto
    CentroSubCostoTipoPostazione350 = CentroSubCosto
    CentroSubSubCosto = 614
    CentroSubSubCosto350 = CentroSubSubCosto
    CentroSubSubCosto_Filtro1 = CentroSubSubCosto
    CentroSubSubCostoTipoPostazione350 = CentroSubSubCosto
    ''' <summary>
    ''' This member is NodoTipoTicket, 1453. Tipo_di_ticket, TN_TipoTicket and
    ''' TipoNodoAlberoStrutturaTipoTicket share it, while TipoTicket itself is 2287.
    ''' </summary>
    ChiamataAziendale = NodoTipoTicket
    ''' <summary>
    ''' The three classification levels take Flag1Postazione (827), Flag2Postazione (839) and
    ''' Flag3Postazione (851).
    ''' </summary>
    ClassificazionePrimoLivello = Flag1Postazione
    ClassificazioneSecondoLivello = Flag2Postazione
    ClassificazioneTerzoLivello = Flag3Postazione
    Classificazioni = 622
    ''' <summary>
    ''' The ClienteSottoCliente group is mixed. Area (623), Organizzazione (625) and Piano (626) are
    ''' literals, while Building, Room and Sito take the implicit 129, 131 and 128.
    ''' </summary>
    ClienteSottoClienteArea = 623
    ClienteSottoClienteBuilding = Building
    ClienteSottoClienteOrganizzazione = 625
    ClienteSottoClientePiano = 626
    ClienteSottoClienteRoom = Room
    ClienteSottoClienteSito = Sito
    Cluster = 629
    Componente = 630
    ComponenteCategoriaFlag = 631
    Computer = 632
    Condivisione_Dati = 633
    Condivisione_Script = 634
    CondivisioneVietata = 635
    ConfigurazioneEmail = 636
    ConfigurazioneEventiTrigger = 637
    ConnectableFileType = EstensioneFile
    ConnectableFileTypes = Estensioni
    Connector = 640
    Connector350ConDataShares = Condivisione_Dati
    Connector350ConLogAggiornamento = 642
    Connector350ConScriptShares = Condivisione_Script
    Connector350ListaOggettiHardwareApprovati = 644
    Connector350ListaOggettiHardwareInAttesaDiApprovazione = 645
    Connector350ListeDiApprovazione = 646
    Connector350ListeDiApprovazioneCartellaPostazioni = 647
    Connector350ListeDiApprovazioneListaPostazioniApprovate = 648
    Connector350ListeDiApprovazioneListaPostazioniInAttesaDiApprovazione = 649
    Connector350ListeDiApprovazioneOggettiHardware = 650
    Connector350LogAggiornamento = 651
    ConnectorRALBETO = 652
    ConnectorRALBETOLogAggiornamento = 653
    CONNETTORE_GENERICO = 654
    ''' <summary>
    ''' This member reaches 1748 through ROOT_LANLERIX_CON_CONNECTOR, which is declared much further
    ''' down.
    ''' </summary>
    CONNETTORE_LANLERIX = ROOT_LANLERIX_CON_CONNECTOR
    CONNETTORE_LOGIXPORTAL = 656
    CONNETTORE_LOGIXWEB = 657
    CONNETTORE_MICROSOFT_RALBETO = 658
    ConnettoreAggiornamentoLanleRix = 659
    ConnettoreAggiornamentoLanleRixElencoDataSHares = 660
    ConnettoreAggiornamentoLanleRixElencoScriptSHares = 661
    ConnettoreAggiornamentoLanleRixLogAGGIORNAMENTO = 662
    ConnettoreAggiornamentoLanleRixPortal = 663
    ConnettoreAggiornamentoLanleRixWeb = 664
    ConnettoreAggiornamentoMicrosoftRALBETO = 665
    ConnettoreAggiornamentoOPNETONOggettiHardwareListaApprovati = 666
    ConnettoreAggiornamentoOPNETONOggettiHardwareListaInAttesaApprovazione = 667
    ConnettoreAggiornamentoOPNETONOggettiPostazioniLavoroInAttesaApprovazione = 668
    ConnettoreAggiornamentoOPNNET = 669
    ConnettoreAggiornamentoOPNNETONListeApprovazione = 670
    ConnettoreAggiornamentoOPNNETONLogAggiornamento = 671
    ConnettoreAggiornamentoOPNNETONOggettiHardware = 672
    ConnettoreAggiornamentoOPNNETONOggettiPostazioniLavoro = 673
    ConnettoreAggiornamentoOPNNETONOggettiPostazioniLavoroApprovate = 674
    ConnettoreAggiornamentoRALBETOLogAGGIORNAMENTO = 675
    ''' <summary>
    ''' ConnettoreLanleRixCon is 676. ConnettoreLanleRixCon_Aggiorna and
    ''' DISTRIBUZIONI_AUTOMATICHE_CONNETTORI_LANLERIX share the same value.
    ''' </summary>
    ConnettoreLanleRixCon = 676
    ConnettoreLanleRixCon_Aggiorna = ConnettoreLanleRixCon
    ConnettoreLanleRixCon_CaricaDataShares = Condivisione_Dati
    ConnettoreLanleRixCon_CaricaScriptShares = Condivisione_Script
    ConnettoreLanleRixCon_CaricaSiti = CartellaSitiLanleRix
    ConnettoreLanleRixConDataShares = Condivisione_Dati
    ConnettoreLanleRixConScriptShares = Condivisione_Script
    ConnettoreLanleRixConSiti = CartellaSitiLanleRix
    ConnettoreLanleRixOpen_Aggiorna = ConnettoreOpen
    ''' <summary>
    ''' The portal connector has four separate values in this block: 685 here, 663 for
    ''' ConnettoreAggiornamentoLanleRixPortal, 777 for the DISTRIBUZIONI name and 1317 for
    ''' Nodo_connettore_LanleRixPortal_350.
    ''' </summary>
    ConnettoreLanleRixPortal = 685
    ConnettoreLanleRixWeb = 686
    ConnettoreOpen = 687
    Connettori = 688
    ConnettoriAutomatici = Connettori
    ContenitoreCentriDiCostoDiPrimoLivello = TipoCentroCosto
    ContenitoreCentriDiCostoDiSecondoLivello = CentroSubCosto
    ContenitoreCentriDiCostoDiTerzoLivello = CentroSubSubCosto
    ContenitoreContratti = Contratto
    ContenitoreCoperture = ContrattoTipoCoperturaMenuAttivo
    ''' <summary>
    ''' The Contenitore flag folders take the hardware flag values Flag1Hardware (822),
    ''' Flag2Hardware (834) and Flag3Hardware (846).
    ''' </summary>
    ContenitoreFlag1 = Flag1Hardware
    ContenitoreFlag2 = Flag2Hardware
    ContenitoreFlag3 = Flag3Hardware
    ContenitoreFornitori = Fornitore
    ContenitoreGruppiDiSupporto = GruppoSupporto
    ContenitoreGruppiDiSupportoDiPrimoLivello = TipoGruppoSupporto1
    ContenitoreGruppiDiSupportoDiSecondoLivello = TipoGruppoSupporto2
    ContenitoreModelliHardware = ModelloHardware
    ContenitoreModelliHardwareAccessori = ModelloHardwareAccessorio
    ContenitoreModelliHardwareMaster = ModelloHardwareAccessorioInternoMaster
    ContenitorePriorità = CONTRATTOTIPOPRIORITA
    ContenitoreProduttoriHardware = Produttore
    ContenitoreTipiHardware = TipoHardware
    ContenitoriInIngresso = PostIngresso
    ContractsBaseContract = 709
    ContractsContractCoverage = 710
    ContractsContractPriorities = 711
    Contratti = Contratto
    ContrattiContratto = ContrattoPredefinito
    ContrattiHardware = SupportoCmt
    ContrattiPriorità = OrdinePriorità
    ContrattiTipiCopertura = ContrattoTipoCoperturaMenuAttivo
    ContrattiTipiPriorità = CONTRATTOTIPOPRIORITA
    Contratto = 718
    CONTRATTO_DATA = Contratto
    Contratto_Filtro1 = SupportoCmt
    ContrattoDaFornitore = ContrattoPredefinito
    ContrattoDaFornitore_Filtro1 = OrdineCoperture
    ContrattoDaFornitore_Filtro2 = OrdinePriorità
    ContrattoElencoHardware = Contratto
    ContrattoESuppporto = ContrattoPredefinito
    ContrattoFornitoreSupportoScheda = Backlog
    ContrattoHardware = Contratto
    ContrattoHardwarePerCopertura = 728
    ContrattoPassivo = 729
    ''' <summary>
    ''' ContrattoPredefinito is 730. ContrattiContratto, ContrattoDaFornitore, NodoContratto,
    ''' StypeContratto and TN_Contratto share it, while Contratto is 718.
    ''' </summary>
    ContrattoPredefinito = 730
    ContrattoServizioEnterprise_Filtro1 = TipoFlag1Enterprise
    ContrattoServizioEnterprise_Filtro2 = TipoFlag2Enterprise
    ContrattoServizioEnterprise_Filtro3 = TipoFlag3Enterprise
    ContrattoSupporto = Valutazione
    contrattoTipiprioritàAutorizzati = 735
    ContrattoTipoCopertura = 736
    ContrattoTipoCoperturaMenuAttivo = 737
    ContrattoTipoCoperturaMenuAttivo350 = 738
    ContrattoTipoPostazione350 = ContrattoPredefinito
    ''' <summary>
    ''' CONTRATTOTIPOPRIORITA is 740 and ContrattoTipoPriorità is 742. The names differ only by the
    ''' accented letter, so TipoPriorita and TipoDiPriorità both end up at 740.
    ''' </summary>
    CONTRATTOTIPOPRIORITA = 740
    CONTRATTOTIPOPRIORITAPREDEFINITA = Priorità
    ContrattoTipoPriorità = 742
    ControlloAccessoOggettoNegato = 743
    Copertura = ContrattoTipoCoperturaMenuAttivo
    CoperturaElencoHardware = ContrattoTipoCoperturaMenuAttivo
    CoperturaTipoPostazione350 = ContrattoTipoCoperturaMenuAttivo350
    Coperture = 747
    CopertureContratto = ContrattoTipoCoperturaMenuAttivo
    CopertureContrattoFornitore = ContrattoTipoCoperturaMenuAttivo350
    CopertureEconomiche = ContrattoTipoCoperturaMenuAttivo
    DataBase = 751
    DatabaseAsp = 752
    ''' <summary>
    ''' This member is Struttura (2), while its sibling DataBaseFolderContenuto is the literal 754.
    ''' </summary>
    DataBaseFolderContenitore = Struttura
    DataBaseFolderContenuto = 754
    DatabaseLegacy = 755
    DatabaseTipoPostazione250 = 756
    DATASHARE = Condivisione_Dati
    DataShareVersione1Normale = 758
    DataShareVersione2Normale = 759
    DataVuoto = 760
    DB_Connesso = 761
    DB_Gestito_Bastion_Host = 762
    DB_Secondario = 763
    ''' <summary>
    ''' Default is a VB keyword, so the brackets are needed in the declaration. A qualified use such
    ''' as TipoNodoAlberoStruttura.Default needs none. Its value is 764.
    ''' </summary>
    [Default] = 764
    DefinizioneArea = 765
    DefinizioneDominio = 766
    DefinizioneSede = 767
    DefinizioneUfficio = 768
    DefinizioneUnitaOrganizzativa = 769
    DescrizioneContrattoFornitore = 770
    DescrizioneFornitore = Fornitore
    Device = Hardware
    DiagrammaGruppiSupportoAutorizzati_livelloTIPOGRUPPOSUPPORTO1 = 773
    DiagrammaGruppiSupportoAutorizzati_livelloTIPOGRUPPOSUPPORTO2 = 774
    DirectoryOperatoriLanleRix = 775
    DISTRIBUZIONI_AUTOMATICHE_CONNETTORI_LANLERIX = ConnettoreLanleRixCon
    DISTRIBUZIONI_AUTOMATICHE_CONNETTORI_LANLERIX_PORTAL = 777
    DISTRIBUZIONI_AUTOMATICHE_CONNETTORI_LANLERIX_RALBETO = 778
    DISTRIBUZIONI_AUTOMATICHE_CONNETTORI_LANLERIX_WEB = 779
    DISTRIBUZIONI_AUTOMATICHE_CONNETTORI_OPEN = ConnettoreOpen
    Divieto = 781
    DivisioneStruttura = 782
    Documenti = 783
    Documento = 784
    Documento_Vietato = 785
    DocumentoServizioEnterprise = Documento
    DocumentoServizioEnterprise_Filtro1 = Documenti
    Dominio = 788
    DriverClass = 789
    DriverClasses = 790
    Dummy = 791
    DummyNode = 792
    Edificio = Building
    ElencoCoperture = 794
    ElencoFlag1 = 795
    ElencoFlag2 = 796
    ElencoFlag3 = 797
    ElencoModelliHardware = Produttore
    ElencoProduttoriHardware = TipoHardware
    ElencoTipiGruppoSupporto = 800
    ElencoTipiHardware = TipoHdw
    ElencoTipiPostazione = TipoPost
    ElencoTipiProblema2Fornitori = 803
    ElencoTipiProblema2FornitoriContratti = 804
    ElencoTipiProblema2FornitoriContrattiTipiCopertura = 805
    ElencoTipiProblema2FornitoriContrattiTipiPriorità = 806
    ''' <summary>
    ''' This member is StrutturaLegacy (6), while the two sibling EnumeraOggetti members are the
    ''' literals 808 and 809.
    ''' </summary>
    EnumeraOggettiHardware = StrutturaLegacy
    EnumeraOggettiTerminaliBlackBerry = 808
    EnumeraOggettiTerminaliWindows = 809
    Errore = 810
    ErroreAccessoNegato = 811
    ErroreCaricamentoDatabase = 812
    ErroreLetturaDatabase = 813
    EstensioneFile = 814
    Estensioni = 815
    EstensioniFileModuliStampa = Estensioni
    FakeNode = 817
    FileSystem = 818
    FileSystemViewPagine = 819
    ''' <summary>
    ''' The Flag1 family is Flag1 at 820, Flag1Hardware at 822 and Flag1Postazione at 827. Flag2 and
    ''' Flag3 repeat the same layout 12 and 24 higher: 832, 834 and 839, then 844, 846 and 851.
    ''' </summary>
    Flag1 = 820
    flag1250 = 821
    Flag1Hardware = 822
    Flag1Hardware350 = Flag1Hardware
    Flag1Hardware_NET350 = Flag1Hardware
    Flag1HardwareServerDB250 = Flag1Hardware
    flag1inventario250 = 826
    Flag1Postazione = 827
    Flag1PostazioneTipoPostazione350 = Flag1Postazione
    Flag1Postazioni = Flag1Postazione
    ''' <summary>
    ''' The three service flags differ. Flag1Servizio is TipoFlag1ServizioEnterprise (2113),
    ''' Flag2Servizio is FlagServizioEnterprise (871) and Flag3Servizio is
    ''' TipoFlag3ServizioEnterprise (2121).
    ''' </summary>
    Flag1Servizio = TipoFlag1ServizioEnterprise
    Flag1ServizioEnterprise = TipoFlag1ServizioEnterprise
    Flag2 = 832
    flag2250 = 833
    Flag2Hardware = 834
    Flag2Hardware350 = Flag2Hardware
    Flag2Hardware_NET350 = Flag2Hardware
    Flag2HardwareServerDB250 = Flag2Hardware
    flag2inventario250 = 838
    Flag2Postazione = 839
    Flag2PostazioneTipoPostazione350 = Flag2Postazione
    Flag2Postazioni = Flag2Postazione
    Flag2Servizio = FlagServizioEnterprise
    Flag2ServizioEnterprise = FlagServizioEnterprise
    Flag3 = 844
    flag3250 = 845
    Flag3Hardware = 846
    Flag3Hardware350 = Flag3Hardware
    Flag3Hardware_NET350 = Flag3Hardware
    Flag3HardwareServerDB250 = Flag3Hardware
    flag3inventario250 = 850
    Flag3Postazione = 851
    Flag3PostazioneTipoPostazione350 = Flag3Postazione
    Flag3Postazioni = Flag3Postazione
    Flag3Servizio = TipoFlag3ServizioEnterprise
    Flag3ServizioEnterprise = TipoFlag3ServizioEnterprise
    ''' <summary>
    ''' FLAG_1_DATA and FLAG_2_DATA take TipoFlag1 (2109) and TipoFlag2 (2114). There is no
    ''' TipoFlag3, so FLAG_3_DATA takes Flag3 (844).
    ''' </summary>
    FLAG_1_DATA = TipoFlag1
    FLAG_1_HARDWARE_DATA = Flag1Hardware
    FLAG_2_DATA = TipoFlag2
    ''' <summary>
    ''' FLAG_2_HARDWARE is the literal 859, while FLAG_2_HARDWARE_DATA is Flag2Hardware (834). The
    ''' same split gives 862 against 846 for Flag3.
    ''' </summary>
    FLAG_2_HARDWARE = 859
    FLAG_2_HARDWARE_DATA = Flag2Hardware
    FLAG_3_DATA = Flag3
    FLAG_3_HARDWARE = 862
    FLAG_3_HARDWARE_DATA = Flag3Hardware
    FlagChiamata1Livello1 = TipoFlag1
    FlagChiamata1Livello2 = TipoFlag2
    FlagChiamata1Livello3 = Flag3
    ''' <summary>
    ''' The general flags take CategoriaFlag (550), QGFlag2 (1674) and CategoriaAssetPerSerialNumber
    ''' (549). The third value is lower than the first.
    ''' </summary>
    FlagGenerale1 = CategoriaFlag
    FlagGenerale2 = QGFlag2
    FlagGenerale3 = CategoriaAssetPerSerialNumber
    FlagHardware = 870
    FlagServizioEnterprise = 871
    FlagZear3 = 872
    FolderelencosistemioperativiXAREA_250 = Area
    FolderelencosistemioperativiXBUILDING_250 = Building
    FolderElencoSistemiOperativiXCENTRODICOSTO_L1 = TipoCentroCosto
    FolderElencoSistemiOperativiXCENTRODICOSTO_L2 = CentroSubCosto
    FolderElencoSistemiOperativiXCENTRODICOSTO_L3 = CentroSubSubCosto
    FolderelencosistemioperativiXFORNITORI = Fornitore
    FolderelencosistemioperativiXGRUPPODIOGGETTI_250 = GruppoDiOggetti
    FolderelencosistemioperativiXMODELLIHARDWARE_250 = ModelloHardware
    ''' <summary>
    ''' This folder takes organizzazione250 (1499), not Organizzazione (126).
    ''' </summary>
    FolderelencosistemioperativiXORGANIZZAZIONE_250 = organizzazione250
    FolderelencosistemioperativiXPIANO_250 = Piano
    FolderelencosistemioperativiXPOSTAZIONE = Postazione
    FolderelencosistemioperativiXPRODUTTORIHARDWARE_250 = Produttore
    FolderelencosistemioperativiXROOM_250 = Room
    FolderelencosistemioperativiXSITO_250 = Sito
    FolderelencosistemioperativiXTIPOHARDWARE_250 = TipoHardware
    FoldersxXFlag1_elencosistemioperativi = 888
    FoldersxXFlag2_elencosistemioperativi = 889
    FoldersxXFlag3_elencosistemioperativi = 890
    FoldersxXGruppoDiServizi_elencosistemioperativi = GruppoDiServizi
    FoldersxXServizioEnterprise_elencosistemioperativi = ServizioEnterprise
    ''' <summary>
    ''' Fornitore is 893, but FORNITORE_DATA is the separate literal 896, unlike most _DATA names,
    ''' which are set to the member they name.
    ''' </summary>
    Fornitore = 893
    fornitore250 = Fornitore
    Fornitore350 = Fornitore
    FORNITORE_DATA = 896
    Fornitore_NET350 = Fornitore
    FornitoreacquistoAccountinganagraphic = 898
    FornitoreContrattiAutorizzatiTipoCopertura = 899
    FornitoreContrattiAutorizzatiTipoProblema = 900
    FornitoreContrattiAutorizzatiTipoProblemaTipoPriorità = 901
    FornitoreDiSupporto = Fornitore
    FornitoreElencoHardware = Fornitore
    FornitoreHardware = Fornitore
    FornitoreRete = 905
    FornitoreRivenditore = 906
    FornitoreServerDB250 = Fornitore
    FornitoreTipoPostazione350 = Fornitore
    Fornitori = 909
    FornitoriRivenditori = 910
    GestioneEmail = 911
    ''' <summary>
    ''' GoTo is a keyword, hence the brackets. Its value is 912.
    ''' </summary>
    [GoTo] = 912
    Grafici = 913
    GraficiMasterTipoGruppoSupporto1 = 914
    ''' <summary>
    ''' The three TIPO_GRUPPOSUPPORTO2 chart members take the InterventiRichiesti charts: backlog
    ''' 920, SLA 930 and evaluation 938.
    ''' </summary>
    GRAFICO_BACKLOG_TIPO_GRUPPOSUPPORTO2 = GraficoBacklogInterventiRichiesti
    GRAFICO_SLA_TIPO_GRUPPOSUPPORTO2 = GraficoSLAInterventiRichiesti
    GRAFICO_VALUTAZIONE_TIPO_GRUPPOSUPPORTO2 = GraficoValutazioneInterventiRichiesti
    GraficoBackLog = 918
    GraficoBacklogForniture = 919
    GraficoBacklogInterventiRichiesti = 920
    GraficoBacklogMasterTipoGruppoSupporto1 = 921
    GraficoBacklogOperatore = 922
    GraficoBacklogOperatoreInOrganizzazione = 923
    GraficoBacklogOperatoreSupportoNT350LL = OperatoreGraficoBacklogGruppo
    GraficoBacklogOrganizzazioneOperatoreSupportoNT350LL = OperatoreGraficoBacklogOrganizzazione
    GraficoIndefinito = 926
    GraficoLivelloDelServizio = 927
    GraficoOrganizzazioneValutazioni = 928
    GraficoSLA = 929
    GraficoSLAInterventiRichiesti = 930
    GraficoSLAMasterTipoGruppoSupporto1 = 931
    GraficoSLAOperatoreSupportoNT350LL = OperatoreGraficoSLAGruppo
    GraficoSLAOrganizzazioneOperatoreSupportoNT350LL = OperatoreGraficoSLAOrganizzazione
    GraficoSLATrend = 934
    GraficoSOLOperatore = 935
    GraficoSOLOperatoreInOrganizzazione = 936
    GraficoValutazione = 937
    GraficoValutazioneInterventiRichiesti = 938
    GraficoValutazioneMasterTipoGruppoSupporto1 = 939
    GraficoValutazioneOperatoreSupportoNT350LL = OperatoreGraficoValutazioneGruppo
    GraficoValutazioneOrganizzazioneOperatoreSupportoNT350LL = OperatoreGraficoValutazioneOrganizzazione
    GrafSupportoBackLog = 942
    GrafSupportoFn = 943
    GrafSupportoSLA = 944
    GrafSupportoVal = 945
    ''' <summary>
    ''' GruppiDiOggetti (946) and GruppoDiOggetti (967) are different values, and the names set to
    ''' them split between the two.
    ''' </summary>
    GruppiDiOggetti = 946
    GruppiDiOggettiServizioEnterprise = GruppiDiOggetti
    Gruppidiservizi = GruppoDiServizi
    GruppiDiServiziEnterprise = 949
    GruppiDiServizio = GruppoDiServizi
    GruppiSupporto = 951
    GruppiSupportoOperatori = Operatore
    Gruppo = 953
    ''' <summary>
    ''' GRUPPO_DI_SERVIZI is 954, GruppoDiServizi is 975 and GRUPPO_SERVIZI_ENTERPRISE is
    ''' GruppoDiServiziDiServizi (979). These are three distinct values for similar names.
    ''' </summary>
    GRUPPO_DI_SERVIZI = 954
    Gruppo_di_servizi_Enterprise = GruppoDiServizi
    GRUPPO_SERVIZI_ENTERPRISE = GruppoDiServiziDiServizi
    Gruppo_supporto = GruppoSupporto
    GRUPPO_SUPPORTO_AUTORIZZATO_ASSEGNAZIONE_VUOTO = 958
    GRUPPO_SUPPORTO_DATA = GruppoSupporto
    GruppoArea = 960
    GruppoBuilding = Building
    GruppoContrattiFornitore = 962
    GruppoContratto = 963
    GruppoDiFlag1ElencoHardware = Flag1Hardware
    GruppoDiFlag2ElencoHardware = Flag2Hardware
    GruppoDiFlag3ElencoHardware = Flag3Hardware
    GruppoDiOggetti = 967
    gruppodioggetti250 = GruppoDiOggetti
    GruppoDiOggetti350 = GruppoDiOggetti
    GruppoDiOggetti_Filtro1 = GruppiDiOggetti
    GruppoDiOggetti_Filtro2 = GruppoDiOggetti
    GruppoDiOggetti_NET350 = GruppoDiOggetti
    GruppoDiOggettiHardware = GruppoDiOggetti
    GruppoDiOggettiServerDB250 = GruppoDiOggetti
    GruppoDiServizi = 975
    gruppodiservizi250 = GruppoDiServizi
    GruppoDiServizi350 = GruppoDiServizi
    GruppoDiServizi_NET350 = GruppoDiServizi
    GruppoDiServiziDiServizi = 979
    GruppoDiServiziEnterprise = GruppoDiServizi
    GruppoDiServiziEnterprise_Filtro1 = GruppoServiziEnterprise
    GruppoDiServiziHardware = GruppoDiServizi
    GruppoDiServiziServerDB250 = GruppoDiServizi
    GruppoDiSupporto = GruppoSupporto
    GruppoDiSupporto1Livello = TipoGruppoSupporto1
    GruppoDiSupporto2Livello = TipoGruppoSupporto2
    GruppoDiSupportoElencoHardware = GruppoSupporto
    GruppoDiSupportoPrimoLivello = TipoGruppoSupporto1
    GruppoDiSupportoSecondoLivello = TipoGruppoSupporto2
    GruppoDiSupportoTerzoLivello = GruppoSupporto
    GruppoFornitore = Fornitori
    GruppoFornitoreGrafici = 992
    GruppoGraficoInterventi = 993
    GruppoNT = 994
    GruppoOggettiAsset = GruppoDiOggetti
    GruppoOggettiHardware = 996
    GruppoOggettiHardwareGlobale = Struttura
    GruppoOrganizzazioni = organizzazione250
    GruppoPiano = Piano
    GruppoPostazione = Postazione
    GruppoPostazioniCentroDiCostoLv1 = TipoCentroCosto
    GruppoPostazioniCentroDiCostoLv2 = CentroSubCosto
    GruppoPostazioniCentroDiCostoLv3 = CentroSubSubCosto
    GruppoPostazioniContratto = Contratto
    GruppoPostazioniCopertura = ContrattoTipoCoperturaMenuAttivo
    GruppoPostazioniFlag1 = Flag1Postazione
    GruppoPostazioniFlag2 = Flag2Postazione
    GruppoPostazioniFlag3 = Flag3Postazione
    GruppoPostazioniPriorita = CONTRATTOTIPOPRIORITA
    GruppoPostazioniTipoGruppoSupporto1 = TipoGruppoSupporto1
    GruppoPostazioniTipoGruppoSupporto2 = TipoGruppoSupporto2
    GruppoRoom = Room
    GruppoServizi = GruppiDiServiziEnterprise
    GruppoServiziAsset = GruppoDiServizi
    GruppoServiziEnterprise = 1015
    GruppoServizioEnterprise = 1016
    GruppoServizioModello = 1017
    GruppoSito = Sito
    GruppoSupport1OrganizzazioneHardware = TipoGruppoSupporto1
    GruppoSupporto = 1020
    GruppoSupporto2OrganizzazioneHardware = TipoGruppoSupporto2
    GruppoSupportoAlbero = 1022
    GruppoSupportoAutorizzatoApprovazioneGenitoreFiglio = 1023
    GruppoSupportoAutorizzatoApprovazioneTipoProblema = 1024
    GruppoSupportoETecnico_Filtro1 = GruppoSupportoLevel1
    GruppoSupportoETecnico_Filtro2 = TipoGruppoSupporto2
    GruppoSupportoHardware = GruppoSupporto
    GruppoSupportoLevel1 = 1028
    ''' <summary>
    ''' GruppoSupportoScheda is GraficoBackLog (918). GruppoSupportoTipo is 939 and
    ''' GruppoSupportoTipo2 is 938, both chart values.
    ''' </summary>
    GruppoSupportoScheda = GraficoBackLog
    GruppoSupportoSistemaOperativo = 1030
    GruppoSupportoTipo = GraficoValutazioneMasterTipoGruppoSupporto1
    GruppoSupportoTipo2 = GraficoValutazioneInterventiRichiesti
    GruppoSupportoTipoPostazione250 = 1033
    GruppoSupportoTipoPostazione350 = GruppoSupporto
    GruppoSupportoTipoProblema = 1035
    GruppoSupportoUscitiTipoPostazione250 = 1036
    GruppoSupportoVietato = 1037
    GruppoTabelleProtetteTabella = 1038
    GruppoTagModello = 1039
    GruppoTipoHardware = 1040
    GruppoTipoServizio = 1041
    GSTipoArea = Area
    GSTipoBuilding = Building
    GSTipoGruppoDiOggetti = GruppoDiOggetti
    GSTipoModelloHardware = ModelloHardware
    GSTipoOrganizzazione = Organizzazione
    GSTipoOrganizzazioneFornitore = Fornitore
    GSTipoOrganizzazioneGruppoDiServizi = GruppoDiServizi
    GSTipoPiano = Piano
    GSTipoPostazione = Postazione
    GSTipoProduttoreHardware = Produttore
    GSTipoRoom = Room
    GSTipoServizioEnterprise = ServizioEnterprise
    GSTipoSistema = Hardware
    GSTipoSito = Sito
    GSTipoTipoHardware = TipoHardware
    Guasto = TipoGuasto
    GuastoFn = 1058
    HARDWARE_DATA = Hardware
    HARDWARE_EOL_ISTANZIATO = AnnoPostazioneScaricamento
    HARDWARE_IN_MAGAZZINO = Scarico
    Hardware_NET350 = Hardware
    HardwareGlobale = Struttura
    HardwareGlobaleAttivo = 1064
    HardwareGlobaleCompleto = 1065
    ''' <summary>
    ''' This member resolves in two steps, through TNAS_Hardware, to 1070. IDNodoHardware takes the
    ''' same value directly.
    ''' </summary>
    HardwareGruppoDiOggetti = TNAS_Hardware
    HardwareHardwareManufacturer = Produttore
    HardwareHardwareType = TipoHardware
    HardwarePath = 1069
    HardwarePerOrganizzazionePerGruppoDiServiziPerServizioEnterprisePerGruppoDiOggetti = 1070
    HardwareScarico_Filtro1 = Carico
    HdwFn = 1072
    ICONA_ACCESSO_NEGATO = 1073
    IdentificazioneIncorretta = 1074
    IDNodoApplicazione = 1075
    IdNodoArea = Area
    IDNodoContrattoLicenza = 1077
    IDNodoDocumentiRoot = 1078
    IDNodoHardware = HardwarePerOrganizzazionePerGruppoDiServiziPerServizioEnterprisePerGruppoDiOggetti
    IDNodoModelloHardware = ModelloHardware
    IDNodoOggettiHardware = Connector350ListaOggettiHardwareApprovati
    IDNodoPolicy = 1082
    ''' <summary>
    ''' IDNodoPostazione is PostazioneDinamica (1605), while IDNodoPostazione250 on the next line is
    ''' Postazione (132).
    ''' </summary>
    IDNodoPostazione = PostazioneDinamica
    IDNodoPostazione250 = Postazione
    IDNodoPostazioni = Connector350ListeDiApprovazioneListaPostazioniApprovate
    IdNodoRoot = Struttura
    IDNodoRuoli = 1087
    IdNodoSiti = Sito
    IDNodoTipoDoc = 1089
    IDNodoVoceLicenza = 1090
    Ignoto = 1091
    IndefinitoAlbero = 1092
    IndirizzarioAnnoCornice = 1093
    Industria = 1094
    Info = 1095
    Informazione = 1096
    InformazioneNonAutorizzata = 1097
    Ingresso = 1098
    IngressoHardware = PostIngresso
    InstallatoreOrganizzazioniHardware = 1100
    inventario250 = 1101
    InventarioAnnoCornice = 1102
    IpVietato = 1103
    ItemDiLinguetta = 1104
    LanleRix_Accesso_negato = 1105
    LanleRix_Tipo_Sospensione = TipoSospensione
    LanleRixPostazione = Postazione
    LanleRixRoom = Room
    LanleRixStrumenti = 1109
    LISTA_METODI_CALCOLO_SLA_DATA = 1110
    LISTA_NEGOZI_CATENA_DATA = 1111
    ListaDeiFlag1 = TkFase1Flag1
    ListaDeiFlag1Hardware = TipoFlag1Hdw
    ListaDeiFlag1Postazione = TipoFlag1Post
    ListaDeiFlag1TicketDiSupporto = 1115
    ListaDeiFlag2 = TkFase1Flag2
    ListaDeiFlag2Hardware = TipoFlag2Hdw
    ListaDeiFlag2Postazione = TipoFlag2Post
    ListaDeiFlag2TicketDiSupporto = 1119
    ListaDeiFlag3 = TkFase1Flag3
    ListaDeiFlag3Hardware = TipoFlag3Hdw
    ListaDeiFlag3Postazione = TipoFlag3Post
    ListaDeiFlag3TicketDiSupporto = 1123
    ListaDeiSupporti = 1124
    ListaDeiTipiProblema1 = TipoProblema
    ListaDeiTipiProblema2 = TipoProblema1
    ListaDeiTipiProblema3 = TipoProblema2
    ListaDeiTipiSoluzione1 = TipoSoluzione
    ListaDeiTipiSoluzione2 = TipoSoluzione1
    ListaDeiTipiSoluzione3 = TipoSoluzione2
    ''' <summary>
    ''' The ListaNodi members take SLA chart values: SLA (1868), GraficoSLA (929),
    ''' GraficoSOLOperatore (935) and GrafSupportoSLA (944).
    ''' </summary>
    ListaNodiContratto = SLA
    ListaNodiGruppoSupporto = GraficoSLA
    ListaNodiOperatore = GraficoSOLOperatore
    ListaNodiOrganizzazione = GrafSupportoSLA
    ListaOperatoriIndipendenti = 1135
    ListaTipiDiGruppoDiSupporto1 = GruppoSupportoLevel1
    ListaTipiWorkInfo = 1137
    ''' <summary>
    ''' The ListeDiApprovazione names take the Connector350 values from 644 to 650, so either naming
    ''' gives the same number.
    ''' </summary>
    ListeDiApprovazione = Connector350ListeDiApprovazione
    ListeDiApprovazioneOggettoHardware = Connector350ListeDiApprovazioneOggettiHardware
    ListeDiApprovazioneOggettoHardwareApprovati = Connector350ListaOggettiHardwareApprovati
    ListeDiApprovazioneOggettoHardwareDaApprovare = Connector350ListaOggettiHardwareInAttesaDiApprovazione
    ListeDiApprovazionePostazioni = Connector350ListeDiApprovazioneCartellaPostazioni
    ListeDiApprovazionePostazioniApprovate = Connector350ListeDiApprovazioneListaPostazioniApprovate
    ListeDiApprovazionePostazioniAttesaApprovazione = Connector350ListeDiApprovazioneListaPostazioniInAttesaDiApprovazione
    LISTINO_SERVIZI_DATA = 1145
    LocalitaRadice = 1146
    LogAggiornamento = Connector350LogAggiornamento
    LogAggiornamento250 = 1148
    LogAggiornamento250MicrosoftSCCM = 1149
    LogEmailErrori = 1150
    LogEmailInviate = 1151
    ''' <summary>
    ''' MACRO_ORGANIZZAZIONE is 1152, but MACRO_ORGANIZZAZIONE_DATA is MacroOrganizzazione (1155).
    ''' </summary>
    MACRO_ORGANIZZAZIONE = 1152
    MACRO_ORGANIZZAZIONE_DATA = MacroOrganizzazione
    MACRO_ORGANIZZAZIONE_MENU = 1154
    MacroOrganizzazione = 1155
    MacroOrganizzazione_Filtro1 = MacroOrganizzazioni
    MacroOrganizzazione_Filtro2 = Organizzazione
    MacroOrganizzazioni = 1158
    MacroStrutturaFiscaleGenClientContratto = Contratto
    MacroStrutturaFiscaleGenClientTipoCopertura = ContrattoTipoCoperturaMenuAttivo
    MacroStrutturaFiscaleGenClientTipoPriorità = CONTRATTOTIPOPRIORITA
    MacroStrutturaFiscaleGenFinanziariaCentroCosto01 = TipoCentroCosto
    MacroStrutturaFiscaleGenFinanziariaCentroSubCosto01 = CentroSubCosto
    MacroStrutturaFiscaleGenFinanziariaCentroSubSubCosto01 = CentroSubSubCosto
    MacroStrutturaFiscaleGenGerarchica = Tecnico
    MacroStrutturaFiscaleGenGerarchicaFlag1 = CategoriaFlag
    MacroStrutturaFiscaleGenGerarchicaFlag2 = QGFlag2
    MacroStrutturaFiscaleGenGerarchicaFlag3 = CategoriaAssetPerSerialNumber
    MacroStrutturaFiscaleGenHelpDeskGruppoSupporto = GruppoSupporto
    MacroStrutturaFiscaleGenHelpDeskOperatore = Operatore
    ''' <summary>
    ''' This member is MacroOrganizzazione (1155), while MacroStrutturaFiscaleSpecificosuDB, without
    ''' Gen, is organizzazione250 (1499).
    ''' </summary>
    MacroStrutturaFiscaleGenSpecificosuDB = MacroOrganizzazione
    MacroStrutturaFiscaleGenTerritorialeFornitore = Fornitore
    MacroStrutturaFiscaleGenTerritorialeFTIntervento = 1173
    MacroStrutturaFiscaleGenTerritorialeIntervento = 1174
    MacroStrutturaFiscaleGenTerritorialeModelloHardware = ModelloHardware
    MacroStrutturaFiscaleGenTerritorialeProduttoreHardware = Produttore
    MacroStrutturaFiscaleGenTerritorialeRegione = Regione
    MacroStrutturaFiscaleGenTerritorialeServizioAccessorio = ServizioAccessorioStrumentazione
    MacroStrutturaFiscaleGenTerritorialeTIntervento = 1179
    MacroStrutturaFiscaleGenTerritorialeTipoHardware = TipoHardware
    MacroStrutturaFiscaleGlobale = Struttura
    MacroStrutturaFiscaleRepartoAssistenzaFlag1 = TipoFlag1
    MacroStrutturaFiscaleRepartoAssistenzaFlag2 = TipoFlag2
    MacroStrutturaFiscaleRepartoAssistenzaFlag3 = Flag3
    MacroStrutturaFiscaleRepartoAssistenzaPezziSostituitiGuasto = 1185
    MacroStrutturaFiscaleRepartoAssistenzaPezziSostituitiRiparaz = 1186
    MacroStrutturaFiscaleRepartoAssistenzaSospensione = TipoSospensione
    MacroStrutturaFiscaleRepartoAssistenzaTecComponentiGuasto = 1188
    MacroStrutturaFiscaleRepartoAssistenzaTecGuasto = TipoGuasto
    MacroStrutturaFiscaleSpecificosuDB = organizzazione250
    MacroStrutturaFiscaleTecnicaFlag1Hardware = Flag1Hardware
    MacroStrutturaFiscaleTecnicaFlag2Hardware = Flag2Hardware
    MacroStrutturaFiscaleTecnicaFlag3Hardware = Flag3Hardware
    MacroStrutturaFiscaleTerritorialeArea = Area
    MacroStrutturaFiscaleTerritorialeBuilding = Building
    MacroStrutturaFiscaleTerritorialeOggettoHardware = Hardware
    MacroStrutturaFiscaleTerritorialePiano = Piano
    MacroStrutturaFiscaleTerritorialePostazione = Postazione
    MacroStrutturaFiscaleTerritorialePostazioneCarico = Carico
    MacroStrutturaFiscaleTerritorialePostazioneScarico = Scarico
    MacroStrutturaFiscaleTerritorialeRoom = Room
    MacroStrutturaFiscaleTerritorialeSitoPresidio = Sito
    MacroStrutturaGenGlobale = 1203
    MacroStrutturaGenSpecificaAltriCriteri = 1204
    MacroStrutturaGenSpecificaGlobale = 1205
    MacroStrutturaGenSpecificaUtilityScripts = 1206
    Messaggio = 1207
    MESSAGGIO_DI_CARICAMENTO = 1208
    MessaggioAlbero = 1209
    MessaggioAnnullaMessaggi = 1210
    MessaggioInformativo = 1211
    MessaggiVietatiLetturaUtenteConnesso = 1212
    ModelliHardware = ModelloHardware
    Modello = 1214
    Modello350 = ModelloHardware
    MODELLO_HARDWARE_DATA = ModelloHardware
    ModelloAccessorioHardware = ModelloHardwareAccessorio
    ModelloCPUHardware = 1218
    ModelloDelServizio = 1219
    ModelloHardware = 1220
    modellohardware250 = ModelloHardware
    ModelloHardware_AccessoryHardware_Filtro1 = ModelloHardwareAccessorio
    ModelloHardware_FileHardware_Filtro1 = Documento
    ModelloHardware_Filtro1 = ModelloHardware
    ModelloHardware_ModuloHardware_Filtro1 = ModelloHardwareAccessorioInternoMaster
    ModelloHardware_NET350 = ModelloHardware
    ModelloHardwareAccessorio = 1227
    ModelloHardwareAccessorioElencoHardware = ModelloHardwareAccessorio
    ModelloHardwareAccessorioInternoMaster = 1229
    ModelloHardwareElencoHardware = ModelloHardware
    ModelloHardwareMaster = ModelloHardwareAccessorioInternoMaster
    ModelloHardwareMasterElencoHardware = ModelloHardwareAccessorioInternoMaster
    ModelloMaster = ModelloHardware
    Modelloriferimentohardware = ModelloHardware
    ModelloServerDB250 = ModelloHardware
    ''' <summary>
    ''' The 24 ModuliStampa literals run without a gap from 1236 to 1259.
    ''' </summary>
    ModuliStampa = 1236
    ModuliStampaCartella = 1237
    ModuliStampaCartellaAsset = 1238
    ModuliStampaDDT = 1239
    ModuliStampaEtichette = 1240
    ModuliStampaFatturaPA = 1241
    ModuliStampaFatturaVendita = 1242
    ModuliStampaFattureAcquisto = 1243
    ModuliStampaFlag1 = 1244
    ModuliStampaFlag2 = 1245
    ModuliStampaFlag3 = 1246
    ModuliStampaGenerici = 1247
    ModuliStampaGlobaliHardware = 1248
    ModuliStampaLinguaggio = 1249
    ModuliStampaPostazione = 1250
    ModuliStampaSconosciuto = 1251
    ModuliStampaServizi = 1252
    ModuliStampaTicket = 1253
    ModuliStampaTicketAssetGeneric = 1254
    ModuliStampaTicketHardware = 1255
    ModuliStampaTicketPostazione = 1256
    ModuliStampaTicketServizio = 1257
    ModuliStampaTipoSistemaOperativo = 1258
    ModuliStampaVersioneSistemaOperativo = 1259
    ''' <summary>
    ''' The two-letter ModuloStampa names take BA 1261, LO 1265, NM 1269, OP 1262, RM 1263, SC 1273
    ''' and SO 1264. The TemplateModuliStampa names with the same letters point elsewhere.
    ''' </summary>
    ModuloStampaBA = ModuloStampaBollaEntrataMerce
    ModuloStampaBollaEntrataMerce = 1261
    ModuloStampaBollaUscitaMerce = 1262
    ModuloStampaDocumentoEntrataMerce = 1263
    ModuloStampaDocumentoUscitaMerce = 1264
    ModuloStampaListaDiCarico = 1265
    ModuloStampaLO = ModuloStampaListaDiCarico
    ModuloStampaNM = ModuloStampaPrimaNota
    ModuloStampaOP = ModuloStampaBollaUscitaMerce
    ModuloStampaPrimaNota = 1269
    ModuloStampaRM = ModuloStampaDocumentoEntrataMerce
    ModuloStampaSC = ModuloStampaSottoConto
    ModuloStampaSO = ModuloStampaDocumentoUscitaMerce
    ModuloStampaSottoConto = 1273
    MondoConsumerRoot = 1274
    MondoIssuerRoot = 1275
    ''' <summary>
    ''' MondoRoot is Struttura (2), but MondoConsumerRoot (1274) and MondoIssuerRoot (1275) are
    ''' separate literals.
    ''' </summary>
    MondoRoot = Struttura
    MonitorPostazione = 1277
    MovimentoHdw = 1278
    NessunaVoce = 1279
    NessunNodo = 1280
    Nessuno = 1281
    NessunoTipo = 1282
    NessunTipoDefinito = 1283
    NessunTipoNodo = 1284
    ''' <summary>
    ''' All 21 NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY names are set to other members, so slots 1285 to
    ''' 1305 stay empty. The three USER_FIELD names take Flag1Hardware, Flag2Hardware and
    ''' Flag3Hardware.
    ''' </summary>
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_AREA = Area
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_BUILDING = Building
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_CC_LEVEL_1 = TipoCentroCosto
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_CC_LEVEL_2 = CentroSubCosto
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_CC_LEVEL_3 = CentroSubSubCosto
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_ENTERPRISE_SERVICE = ServizioEnterprise
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_FLOOR = Piano
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_HARDWARE_MANUFACTURER = Produttore
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_HARDWARE_MODEL = ModelloHardware
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_HARDWARE_TYPE = TipoHardware
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_OBJECT_GROUP = GruppoDiOggetti
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_ORGANIZATION = Organizzazione
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_ROOM = Room
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_SERVICE_GROUP = GruppoDiServizi
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_SITE = Sito
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_SUPPLIER = Fornitore
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_SYSTEM = Hardware
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_USER_FIELD_1 = Flag1Hardware
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_USER_FIELD_2 = Flag2Hardware
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_USER_FIELD_3 = Flag3Hardware
    NO_ADMINISTRATOR_LOGON_ACCOUNTS_BY_WORKSTATION = Postazione
    NODO_ACCESSO_NEGATO = 1306
    NODO_ACCESSONEGATO = 1307
    NODO_Backlog = 1308
    Nodo_cartella_condivisioni_dati_350 = 1309
    Nodo_cartella_condivisioni_script_350 = 1310
    Nodo_cartella_hardware_objects_350 = 1311
    Nodo_cartella_Log_LanleRix_LanleRixCon_350 = 1312
    Nodo_cartella_Log_Microsot_RALBETO_350 = 1313
    Nodo_cartella_Log_open_350 = 1314
    NODO_CartellaGrafici = 1315
    Nodo_connettore_LanleRixCon_350 = 1316
    Nodo_connettore_LanleRixPortal_350 = 1317
    Nodo_connettore_LanleRixWeb_350 = 1318
    Nodo_connettore_Microsoft_RALBETO_350 = 1319
    Nodo_connettore_open_350 = 1320
    NODO_CONTRATTO = Contratto
    NODO_ErroreTopologia = 1322
    Nodo_fittizio = 1323
    NODO_GRUPPO_DI_SERVIZI = GRUPPO_DI_SERVIZI
    NODO_GruppoSupporto = GruppoSupporto
    NODO_HARDWARE = 1326
    Nodo_hardware_objects_list_approved_350 = 1327
    Nodo_hardware_objects_list_waiting_approval_350 = 1328
    NODO_ITEM = 1329
    Nodo_lista_di_approvazione_350 = 1330
    NODO_LivelloServizio = 1331
    NODO_ORGANIZZAZIONI = 1332
    NODO_POSTAZIONE = Postazione
    NODO_ROOM = Room
    NODO_SERVIZIO_ENTERPRISE = 1335
    Nodo_Workstation = 1336
    Nodo_Workstation_list_approved_350 = 1337
    Nodo_Workstation_list_waiting_approval_350 = 1338
    NodoAccessoNegato = 1339
    NodoArea = Area
    NodoAreaFunzionale = 1341
    NodoBuilding = 1342
    NodoCategoriaPostazioni_IN_DB_MODELLO = 1343
    NodoContratti = GruppoContrattiFornitore
    NodoContratto = ContrattoPredefinito
    NodoContrattoTipoCopertura = 1346
    NodoContrattoTipoPrioritàAutorizzata = 1347
    ''' <summary>
    ''' The four NodoDatabase members resolve through the Server names to 2, 4, 5 and 3.
    ''' </summary>
    NodoDatabase = ServerAggiornato
    NodoDatabaseConVersioneIncompleta = ServerAggiornabile
    NodoDatabaseIncompatibile = ServerInaccessibile
    NodoDatabaseSconosciuto = ServerNonSupportato
    NodoDinamicoOrganizzazione = 1352
    NodoDocumentoOggettoHardware = 1353
    NodoDocumentoPostazione = 1354
    NodoDummy = 1355
    NodoElencoOggettiHardware = 1356
    NodoFittizio = 1357
    NodoFlag1 = 1358
    NodoFlag2 = 1359
    NodoFlag3 = 1360
    NodoFornitore = 1361
    nodoForzatoLeaf = 1362
    NodoGrafici = 1363
    nodoGraficoBacklog = 1364
    nodoGraficoSLA = 1365
    nodoGraficoValutazione = 1366
    NodoGruppiSupportoAutorizzatiAssegnazione = 1367
    NodoGruppoContratti = GruppoContrattiFornitore
    NodoGruppoDiOggetti = GruppoDiOggetti
    NodoGruppoDiServizi = GruppoDiServizi
    NodoGruppoDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware = 1371
    NodoGruppoDiSupporto = 1372
    NodoGruppoFornitori = Fornitori
    NodoGruppoHardware = 1374
    NodoGruppoServizi = GruppoServiziEnterprise
    NodoHardware = Hardware
    NodoHardwareCategorizzatoPerCentriCostoLivello1 = TipoCentroCosto
    NodoHardwareCategorizzatoPerCentriCostoLivello2 = CentroSubCosto
    NodoHardwareCategorizzatoPerCentriCostoLivello3 = CentroSubSubCosto
    NodoHardwareCategorizzatoPerFornitore = Fornitore
    NodoHardwareCategorizzatoPerModelliHardware = ModelloHardware
    NodoHardwareCategorizzatoPerOggettiEnterprise = 1382
    NodoHardwareCategorizzatoPerProduttoriHardware = Produttore
    NodoHardwareCategorizzatoPerTipiFlag1Hardware = Flag1Hardware
    NodoHardwareCategorizzatoPerTipiFlag2Hardware = Flag2Hardware
    NodoHardwareCategorizzatoPerTipiFlag3Hardware = Flag3Hardware
    NodoHardwareCategorizzatoPerTipiHardware = TipoHardware
    NodoInserisci = 1388
    nodoMacchina = Postazione
    NodoMessaggio = 1390
    NodoMessaggioErrore = 1391
    NodoModelliGlobaliHardware = ModelloHardware
    NodoModelliMasterHardware = ModelloHardwareAccessorioInternoMaster
    NodoNonUtilizzabile = 1394
    NodoOffline = 1395
    NodoOggettoHardware = 1396
    NodoOperatoreGruppiSupporto = 1397
    NodoOrganigramma = 1398
    ''' <summary>
    ''' NodoOrganizzazione is organizzazione250 (1499), while NodoPostazioniInOrganizzazione is
    ''' Organizzazione (126). These two organisation values never compare equal.
    ''' </summary>
    NodoOrganizzazione = organizzazione250
    NodoPiano = 1400
    NodoPosizione = 1401
    NodoPostazione = Postazione
    NodoPostazioneErrore = 1403
    NodoPostazioniCentroDiCosto1 = TipoCentroCosto
    NodoPostazioniCentroDiCosto2 = CentroSubCosto
    NodoPostazioniCentroDiCosto3 = CentroSubSubCosto
    NodoPostazioniConTitolazioni = 1407
    NodoPostazioniContratto = ContrattoPredefinito
    NodoPostazioniCopertura = ContrattoTipoCoperturaMenuAttivo350
    NodoPostazioniElencoGlobale = 1410
    NodoPostazioniFlag1 = Flag1Postazione
    NodoPostazioniFlag2 = Flag2Postazione
    NodoPostazioniFlag3 = Flag3Postazione
    NodoPostazioniFornitore = Fornitore
    NodoPostazioniGruppoDiServizi = GruppoDiServizi
    NodoPostazioniGruppoDiSupporto_2 = TipoGruppoSupporto2
    NodoPostazioniGruppoDiSupporto_3 = GruppoSupporto
    NodoPostazioniInArea = Area
    NodoPostazioniInBuilding = Building
    NodoPostazioniInOrganizzazione = Organizzazione
    NodoPostazioniInPiano = Piano
    NodoPostazioniInRoom = Room
    NodoPostazioniInSito = Sito
    NodoPostazioniNellaPosizioneDiIngresso = PostIngresso
    NodoPostazioniNellaPosizioneDiUscita = PostUscita
    NodoPostazioniNellaPosizioneDiUscitaPerAnno = RoomUscitaAnniScaricamento
    NodoPostazioniPriorità = Priorità
    NodoPostazioniRuoloTecnico = RuoloTecnico
    NodoPostazioniServizioEnterprise = ServizioEnterprise
    NodoPostazioniStruttura = 1430
    NodoPostazioniTipoDiGruppoDiSupporto_1 = TipoGruppoSupporto1
    NodoPostazioniTipoPostazione = TipoPostazione
    NodoPostazioniTutte = Struttura
    NodoRadice_NodoForm_GruppiSupportoAutorizzatiAssegnazione = 1434
    NodoRadice_TipoGruppoSupporto1Autorizzati = 1435
    NodoRoom = 1436
    NodoRoot = Struttura
    NodoRuoloFunzionale = 1438
    NodoSenzaTag = 1439
    NodoServizio = ServizioEnterprise
    NodoServizioEnterprise = ServizioEnterprise
    NodoServizioEnterpriseServiziEnterpriseGruppoDiOggettiGruppiDiOggetti = 1442
    NodoSistemiOperativi = 1443
    NodoSito = 1444
    NodoStrutturaServizioEnterprise350 = ServizioEnterprise
    NodoStrutturaServizioEnterpriseCartellaRuoliTecnici350 = RuoliTecnici
    NodoStrutturaServizioEnterpriseInterno350 = GruppiDiOggetti
    NodoTecnico = Tecnico
    ''' <summary>
    ''' This member is NodoDinamicoOrganizzazione (1352). QGeneralTree_TecniciGruppiSupporto and
    ''' Tecnico_Filtro2 share the same value.
    ''' </summary>
    NodoTecnicoOrganizzazione = NodoDinamicoOrganizzazione
    NodoTemporaneo = 1450
    NodoTipoFlag1 = 1451
    NodoTipoPostazione = 1452
    NodoTipoTicket = 1453
    NodoTitolazioni = 1454
    NodoVietato = 1455
    NodoVuoto = 1456
    NomiDriver = SoftwareProviders
    NonAttivo = 1458
    NonAutorizzato = 1459
    NonDefinito = 1460
    ''' <summary>
    ''' None is 1461. Nessuno, Nulla, NULLO, Vuoto and NodoVuoto are nonzero literals too, so only
    ''' OGGETTO_VUOTO equals a field's default 0.
    ''' </summary>
    None = 1461
    Nulla = 1462
    NULLO = 1463
    NuovaAzienda = Utente
    NuovoContratto_Filtro1 = GruppoContrattiFornitore
    NuovoFornitore_Filtro1 = Fornitori
    NuovoModelloHardware_Filtro1 = CartellaAccessori
    NuovoModelloHardware_Filtro2 = CartellaSistemiMasterDiModelloHardware
    NuovoModelloHardware_Filtro3 = CartellaDocumenti
    NuovoModelloHardware_Filtro4 = TipoFlag1Hdw
    NuovoModelloHardware_Filtro5 = TipoFlag2Hdw
    NuovoModelloHardware_Filtro6 = TipoFlag3Hdw
    NuovoProduttoreHardware_Filtro1 = TipoHdw
    NuovoRuolo = Ruolo
    OggettiHardware = 1475
    Oggetto_hardware = Hardware
    OggettoHardware = 1477
    OggettoHardwareLanleRix = Hardware
    OggettoPostazioneLanleRix = Postazione
    ''' <summary>
    ''' Operatore is 1480. OPERATORE_DATA, OperatoreSupportoNT350LL, GruppiSupportoOperatori and
    ''' TN_OperatoreNT share it.
    ''' </summary>
    Operatore = 1480
    OPERATORE_DATA = Operatore
    OperatoreAlbero = 1482
    OperatoreCartellaGrafici = 1483
    OperatoreGraficoBacklogGruppo = 1484
    OperatoreGraficoBacklogOrganizzazione = 1485
    OperatoreGraficoSLAGruppo = 1486
    OperatoreGraficoSLAOrganizzazione = 1487
    OperatoreGraficoValutazioneGruppo = 1488
    OperatoreGraficoValutazioneOrganizzazione = 1489
    ''' <summary>
    ''' The Operatore... members here mostly take chart values: 1484, 923, 1485, 1488 and 1489. Only
    ''' OperatoreSupportoNT350LL returns to 1480.
    ''' </summary>
    OperatoreGruppoSupportoScheda = OperatoreGraficoBacklogGruppo
    OperatoreOrganizzazione = GraficoBacklogOperatoreInOrganizzazione
    OperatoreScheda = OperatoreGraficoBacklogOrganizzazione
    OperatoreSupporto = OperatoreGraficoValutazioneGruppo
    OperatoreSupportoNT = OperatoreGraficoValutazioneOrganizzazione
    OperatoreSupportoNT350LL = Operatore
    OrdineCoperture = 1496
    OrdineGrafici = 1497
    OrdinePriorità = 1498
    ''' <summary>
    ''' organizzazione250 is 1499. ORGANIZZAZIONE_DATA, NodoOrganizzazione,
    ''' PopolamentoOrganizzazioni and GruppoOrganizzazioni resolve to it.
    ''' </summary>
    organizzazione250 = 1499
    Organizzazione350 = Organizzazione
    ORGANIZZAZIONE_DATA = organizzazione250
    Organizzazione_NET350 = Organizzazione
    Organizzazione_senza_connessione = 1503
    organizzazioneconsociate250 = 1504
    organizzazioneconsociateinventario250 = 1505
    OrganizzazioneEsterna = 1506
    OrganizzazioneHardware = organizzazione250
    OrganizzazioneScheda = GrafSupportoBackLog
    OrganizzazioneSerialNumber = 1509
    OrganizzazioneServerDB250 = organizzazione250
    OrganizzazioneTipoPostazione250 = 1511
    OrganizzazioneTipoPostazione350 = Organizzazione
    OrganizzazioneUscitiTipoPostazione250 = 1513
    Organizzazioni = 1514
    OSFamiglia = 1515
    PAGINA_BolleStampa = 1516
    PAGINA_ModuliStampaFatture = 1517
    PAGINA_OfferteStampa = 1518
    PAGINA_OrdiniClientiStampa = 1519
    PAGINA_OrdiniFornitoriStampa = 1520
    PAGINA_PreventiviStampa = 1521
    PAGINA_Report = 1522
    ''' <summary>
    ''' The page members take PAGINA values: global 302 and local 303 are 1516, global 350 and local
    ''' 304 are 1522. The rest are literals.
    ''' </summary>
    PaginaStampaGlobale_302 = PAGINA_BolleStampa
    PaginaStampaGlobale_303 = 1524
    PaginaStampaGlobale_304 = 1525
    PaginaStampaGlobale_350 = PAGINA_Report
    PaginaStampaLocale_302 = 1527
    PaginaStampaLocale_303 = PAGINA_BolleStampa
    PaginaStampaLocale_304 = PAGINA_Report
    PaginaStampaLocale_305 = 1530
    PaginaStampaLocale_306 = 1531
    PaginaStampaLocale_307 = 1532
    PaginaStampaLocale_350 = 1533
    PaginaSubReportGlobale_302 = 1534
    PaginaSubReportGlobale_305 = 1535
    PaginaSubReportGlobale_350 = 1536
    ParentelaFornitoreSupportoScheda = GraficoBacklogForniture
    Periferica = 1538
    PermessiNegati = 1539
    Person = 1540
    Piani = Piano
    piano250 = Piano
    Piano350 = Piano
    PIANO_DATA = Piano
    Piano_Filtro1 = Building
    Piano_NET350 = Piano
    PianoHardware = Piano
    PianoServerDB250 = Piano
    PianoTipoPostazione250 = 1549
    PianoTipoPostazione350 = Piano
    PiattaForma = 1551
    Placeholder = 1552
    ''' <summary>
    ''' Almost every Popolamento member takes another value. PopolamentoPostazioniDatabase (1569)
    ''' and PopolamentoPostazioniServer (1571) are literals, and PopolamentoPostazioniGlobali is
    ''' StrutturaLegacy (6).
    ''' </summary>
    PopolamentiBuilding = Building
    PopolamentoAree = Area
    PopolamentoCentriDiCosto1 = TipoCentroCosto
    PopolamentoCentriDiCosto2 = CentroSubCosto
    PopolamentoCentriDiCosto3 = CentroSubSubCosto
    PopolamentoContratti = Contratto
    PopolamentoFlag1 = Flag1Postazione
    PopolamentoFlag2 = Flag2Postazione
    PopolamentoFlag3 = Flag3Postazione
    PopolamentoGruppiDiSupporto = GruppoSupporto
    PopolamentoGruppoDiServizi = GruppoDiServizi
    PopolamentoOrganizzazioni = organizzazione250
    PopolamentoPiani = Piano
    PopolamentoPosizioniIngressoGlobale = PostIngresso
    PopolamentoPosizioniUscitaGlobale = PostUscita
    PopolamentoPosizioniUscitaGlobaleAnno = RoomUscitaAnniScaricamento
    PopolamentoPostazioniDatabase = 1569
    PopolamentoPostazioniGlobali = StrutturaLegacy
    PopolamentoPostazioniServer = 1571
    PopolamentoPriorità = CONTRATTOTIPOPRIORITA
    PopolamentoRooms = Room
    PopolamentoRuoliTecnici = RuoloTecnico
    PopolamentoSedi = Sito
    PopolamentoServiziEnterprise = ServizioEnterprise
    PopolamentoTipiDiCopertura = ContrattoTipoCoperturaMenuAttivo
    PopolamentoTipiGestioneSupporto1 = TipoGruppoSupporto1
    PopolamentoTipiGestioneSupporto2 = TipoGruppoSupporto2
    PosizioneDiIngresso = PostIngresso
    PosizioneDiUscita = PostUscita
    PosizioneDiUscitaPerAnno = RoomUscitaAnniScaricamento
    PosizioneIngresso = PostIngresso
    PosizioneIngressoTipoPostazione350 = PostIngresso
    PosizioneUscita = PostUscita
    PosizioneUscitaAnno = RoomUscitaAnniScaricamento
    PosizioneUscitaAnnoTipoPostazione350 = RoomUscitaAnniScaricamento
    PosizioneUscitaPerAnno = RoomUscitaAnniScaricamento
    PosizioneUscitaTipoPostazione350 = PostUscita
    postazione250 = Postazione
    Postazione300 = Postazione
    Postazione350 = Postazione
    Postazione_301 = Postazione
    POSTAZIONE_DATA = Postazione
    Postazione_di_carico = Carico
    POSTAZIONE_DI_DESTINAZIONE = Ingresso
    Postazione_di_scarico = Scarico
    Postazione_Filtro1 = Room
    Postazione_Filtro2 = Postazione
    Postazione_NET350 = Postazione
    POSTAZIONE_O_LOCATION = Postazione
    PostazioneCarico = Carico
    PostazioneCaricoElencoHardware = Carico
    PostazioneCaricoHardware = Carico
    PostazioneDinamica = 1605
    PostazioneFn = 1606
    PostazioneGruppoDiServiziRuoloTecnico = PostazioneDinamica
    PostazioneHardware = Postazione
    PostazioneHardware_Filtro1 = TipoFlag1Post
    PostazioneHardware_Filtro2 = TipoFlag2Post
    PostazioneHardware_Filtro3 = TipoFlag3Post
    PostazioneRuoloTecnico = PostazioneDinamica
    ''' <summary>
    ''' PostazioneScarico is the literal 1613, while PostazioneScarico250 on the next line is
    ''' Scarico (1775).
    ''' </summary>
    PostazioneScarico = 1613
    PostazioneScarico250 = Scarico
    PostazioneScaricoAnno = 1615
    PostazioneScaricoElencoHardware = Scarico
    PostazioneScaricoHardware = Scarico
    PostazioneServerDB250 = Postazione
    PostazioneTipoPostazione250 = 1619
    PostazioneUscita_Filtro1 = PostIngresso
    Postazioni = Postazione
    PostazioniContenitoreIngresso = PostIngresso
    PostazioniDiScarico = 1623
    PostazioniIngresso = PostIngresso
    PostazioniInIngressoElencoHardware = PostIngresso
    ''' <summary>
    ''' PostIngresso, PostIngressoUscita and PostUscita are 1626, 1627 and 1628. Many Posizione,
    ''' Room and TNAS names are set to the first and third.
    ''' </summary>
    PostIngresso = 1626
    PostIngressoUscita = 1627
    PostUscita = 1628
    Printer = Hardware
    Priorita = Priorità
    Priorita_contratto = Priorità
    ''' <summary>
    ''' Priorità is 1632, and Priorita and Priorita_contratto are set to it. TipoPriorita and
    ''' PrioritàContratto take 740 instead.
    ''' </summary>
    Priorità = 1632
    PrioritàContratto = CONTRATTOTIPOPRIORITA
    PrioritàContratto_Filtro1 = Priorità
    PrioritàContratto_Filtro2 = Priorità
    PrioritàElencoHardware = CONTRATTOTIPOPRIORITA
    PrioritàTipoPostazione350 = Priorità
    ProblemaTipoGruppoSupportoAutorizzatoApprovazioneDettaglio = 1638
    ProblemaTipoGruppoSupportoAutorizzatoGruppoSupportoAutorizzato = 1639
    Produttore = 1640
    Produttore350 = Produttore
    PRODUTTORE_HARDWARE_DATA = Produttore
    ProduttoreHardware = Produttore
    produttorehardware250 = Produttore
    ProduttoreHardware_Filtro1 = Produttore
    ProduttoreHardware_NET350 = Produttore
    ProduttoreHardwareElencoHardware = Produttore
    ProduttoreServerDB250 = Produttore
    ProduttoriHardware = Produttore
    Proibito = 1650
    PuntoMenù = 1651
    QG_Flag3 = CategoriaAssetPerSerialNumber
    QG_FLAG_1_DATA = CategoriaFlag
    QG_FLAG_2_DATA = QGFlag2
    QG_FLAG_3_DATA = CategoriaAssetPerSerialNumber
    ''' <summary>
    ''' QGeneral is set to QueryGlobali, declared further down, and so is 1682.
    ''' </summary>
    QGeneral = QueryGlobali
    QGeneralMacroOrganizzazioni = MacroOrganizzazioni
    QGeneralMacroOrganizzazioniOrganizzazioni = MacroOrganizzazione
    QGeneralTree_Regioni = Regioni
    QGeneralTree_RegioniAree = 1660
    QGeneralTree_RegioniOrganizzazioni = Regione
    QGeneralTree_Tecnici = Tecnici
    QGeneralTree_TecniciGruppiSupporto = NodoDinamicoOrganizzazione
    QGeneralTree_TecniciGruppiSupportoGruppiSupporto = 1664
    QGeneralTree_TecniciOperatori = TecnicoGruppiSupportoComponentiTecniciGruppoSupporto350
    QGeneralTree_TecniciOrganizzazioni = Tecnico
    QGeneralTree_TecniciTipiGruppoSupporto = GruppoSupportoLevel1
    QGeneralTree_TecniciTipiGruppoSupporto2 = 1668
    QGeneralTree_TecniciTipiGruppoSupporto2Due = TipoGruppoSupporto1
    QGFlag1 = 1670
    QGFlag1_OrganizzazioniFlag = 1671
    QGFlag1Organizzazioni = 1672
    QGFlag1OrganizzazioniFlag = 1673
    QGFlag2 = 1674
    QGFlag2_PrimoValore = QGFlag2
    QGFlag2Organizzazione = 1676
    QGFlag2Organizzazioni = 1677
    QGFlag2OrganizzazioniFlag = 1678
    QGFlag3 = CategoriaAssetPerSerialNumber
    QGFlag3Organizzazioni = 1680
    QGFlag3OrganizzazioniFlag = 1681
    QueryGlobali = 1682
    QueryRentadorMacroOrganizzazione = MacroOrganizzazione
    QueryRentadorRegione = Regione
    QueryRentadorTecnico = Tecnico
    Radice = Struttura
    ''' <summary>
    ''' RADICE_AREE is NODO_ORGANIZZAZIONI (1332), not Area.
    ''' </summary>
    RADICE_AREE = NODO_ORGANIZZAZIONI
    RADICE_FORNITORI = Fornitori
    RADICE_GRUPPI_DI_SERVIZI_ENTERPRISE = GruppiDiServiziEnterprise
    RadiceFornitoriAutorizzatiTipiProblema2 = 1690
    RadiceOrganizzazioni = 1691
    RadicePostazioni = 1692
    RadiceStruttura = Struttura
    RadiceTipiProblema1Fornitori = 1694
    RAGGRUPPAMENTO_GRAFICO_TIPO_GRUPPOSUPPORTO2 = 1695
    RaggruppamentoTipiPianoOperativoBozze3 = 1696
    RaggruppamentoTipiPianoOperativoVersioni3 = 1697
    RamoGruppoDiServiziEnterprise = GruppoDiServizi
    RamoMacroOrganizzazione = MacroOrganizzazione
    RamoModuloStampaGlobaleContratto = 1700
    RamoModuloStampaGlobaleHardware = ModuliStampaEtichette
    RamoModuloStampaGlobaleOperatore = 1702
    RamoModuloStampaGlobalePostazione = ModuliStampaGenerici
    RamoModuloStampaGlobaleServizioAccessorio = 1704
    RamoModuloStampaGlobaleServizioEnterprise = ModuliStampaSconosciuto
    RamoModuloStampaGlobaleTicket = ModuliStampaFattureAcquisto
    RamoModuloStampaLocaleContratto = 1707
    RamoModuloStampaLocaleHardware = ModuloStampaListaDiCarico
    RamoModuloStampaLocaleOperatore = 1709
    RamoModuloStampaLocalePostazione = ModuloStampaPrimaNota
    RamoModuloStampaLocaleServizioAccessorio = 1711
    RamoModuloStampaLocaleServizioEnterprise = ModuloStampaSottoConto
    RamoModuloStampaLocaleTicket = ModuloStampaBollaEntrataMerce
    RamoQGFlag1 = CategoriaFlag
    RamoQGFlag2 = QGFlag2
    RamoQGFlag3 = CategoriaAssetPerSerialNumber
    RamoRegione = Regione
    RamoRuoloTecnico = RuoloTecnico
    RamoTecnico = Tecnico
    RamoTipoGruppoSupporto1 = TipoGruppoSupporto1
    RamoTipoGruppoSupporto2 = TipoGruppoSupporto2
    ''' <summary>
    ''' Regione is 1722 and Regioni 1726. Regione_Filtro2 is the literal 1725, while Regione_Filtro1
    ''' is Regioni.
    ''' </summary>
    Regione = 1722
    REGIONE_DATA = Regione
    Regione_Filtro1 = Regioni
    Regione_Filtro2 = 1725
    Regioni = 1726
    RepairTicketsBaseContract = 1727
    RepairTicketsFixRepairTypes = 1728
    RepairTicketsStopRepairTypes = 1729
    RepairTicketsTroubleTypes = 1730
    Rimossa = 1731
    Riparazione = TipoRiparazione
    room250 = Room
    Room350 = Room
    ROOM_DATA = Room
    Room_di_ingresso = PostIngresso
    Room_di_uscita = PostUscita
    Room_Filtro1 = Piano
    Room_NET350 = Room
    ROOM_USCITA = Uscita
    RoomHardware = Room
    Rooms = Room
    RoomServerDB250 = Room
    RoomTipoPostazione250 = 1744
    RoomTipoPostazione350 = Room
    RoomUscitaAnniScaricamento = 1746
    Root = Struttura
    ''' <summary>
    ''' ROOT_LANLERIX_CON_CONNECTOR (1748) ends the chain that CONNETTORE_LANLERIX follows.
    ''' </summary>
    ROOT_LANLERIX_CON_CONNECTOR = 1748
    ROOT_LOGIXPORTAL_CONNECTOR = 1749
    ROOT_LOGIXWEB_CONNECTOR = 1750
    ROOT_MICROSOFT_CONNECTOR = 1751
    ROOT_RETE_CONNETTORE_GENERICO = 1752
    ROOT_RETE_CONNETTORE_LANLERIX_CON_DATA_SHARE = Condivisione_Dati
    ROOT_RETE_CONNETTORE_LANLERIX_CON_SCRIPT_SHARES = Condivisione_Script
    ROOT_RETE_CONNETTORE_LANLERIX_LOG_AGGIORNAMENTO = 1755
    ROOT_RETE_CONNETTORE_MICROSOFT_LOG_AGGIORNAMENTO = 1756
    ROOT_TIPO_PROBLEMA_GRUPPI_SUPPORTO_AUTORIZZATI_ASSEGNAZIONE = 1757
    RootArchivio = 1758
    RootFlag2Hardware = 1759
    RootFlag3Hardware = 1760
    RootFlagChiamata1 = 1761
    RootFlagChiamata2 = 1762
    RootFlagChiamata3 = 1763
    RootFornitori = 1764
    RootOrganizzazioni = 1765
    RootQueryRentador = 1766
    ''' <summary>
    ''' RootStruttura is the literal 1767, not Struttura's 2, unlike Root and RadiceStruttura.
    ''' </summary>
    RootStruttura = 1767
    RuoliTecnici = 1768
    RuoliTecnici_Postazioni = RuoloTecnico
    RuoliTecniciDescrizioneServizio = RuoliTecnici
    Ruolo = 1771
    RuoloTecnico = 1772
    RuoloTecnico_Filtro1 = RuoliTecnici
    RuoloTecnico_Filtro2 = RuoloTecnico
    Scarico = 1775
    SchedaHWVirtuale = 1776
    ScriptShare = 1777
    Sede = 1778
    Segmenti_Fornitore = 1779
    Segmenti_Organizzazione = 1780
    SegmentoStruttura = 1781
    SEGruppiDiServiziCentroDiCostoDiPrimoLivello = 1782
    SEGruppiDiServiziCentroDiCostoDiSecondoLivello = 1783
    SEGruppiDiServiziServiziEnterprise = GruppoServiziEnterprise
    SEGruppoDiOggetti = GruppoDiOggetti
    SEGruppoDiServizi = GruppoDiServizi
    SelectableGruppoDiOggetti = 1787
    SelectableGruppoDiServizi = 1788
    SelectableHardwareSoftware = 1789
    SelectableServizioEnterprise = 1790
    ''' <summary>
    ''' The Server members keep the implicit Struttura values: Server and ServerAggiornato are 2,
    ''' ServerAggiornabile 4, ServerInaccessibile 5, ServerLegacy 6 and ServerNonSupportato 3.
    ''' ServerDB, ServerSQL and ServerAzienda are literals.
    ''' </summary>
    Server = Struttura
    Server_versioneLanleRixOpen = 1792
    ServerAggiornabile = StrutturaWarning
    ServerAggiornato = Struttura
    ServerAzienda = 1795
    ServerDB = 1796
    ServerDirectory = ServizioEnterprise
    ServerInaccessibile = StrutturaVietata
    ServerLegacy = StrutturaLegacy
    ServerNonSupportato = StrutturaCritica
    ServerSQL = 1801
    ServerSQL_NOTTusc = 1802
    ServiceTickets2SOF1 = 1803
    ServiceTickets2SOF2 = 1804
    ServiceTickets2Sof3 = 1805
    ServiziAccessoriLivello1 = ServizioAccessorioStrumentazione
    ServiziEnterprise = 1807
    ServiziEnterprise_Documenti = Documenti
    ServiziEnterprise_Flag1Servizio = TipoFlag1Enterprise
    ServiziEnterprise_Flag2Servizio = TipoFlag2Enterprise
    ServiziEnterprise_Flag3Servizio = TipoFlag3Enterprise
    ServiziEnterprises = 1812
    ServiziEnterpriseXAccountGruppiDiServizi = GruppoServiziEnterprise
    Servizio = 1814
    Servizio_accessorio = ServizioAccessorioStrumentazione
    SERVIZIO_ACCESSORIO_DATA = ServizioAccessorioStrumentazione
    Servizio_Enterprise = ServizioEnterprise
    SERVIZIO_ENTERPRISE_ISTANZIATO = 1818
    ServizioAccessorio = ServizioAccessorioStrumentazione
    ServizioAccessorio_Filtro1 = Servizio
    ServizioAccessorioStrumentazione = 1821
    ServizioEnterprise = 1822
    servizioenterprise250 = ServizioEnterprise
    ServizioEnterprise350 = ServizioEnterprise
    ServizioEnterprise_Filtro1 = GruppoDiServizi
    ServizioEnterprise_NET350 = ServizioEnterprise
    ServizioEnterpriseAsset = ServizioEnterprise
    ServizioEnterpriseHardware = ServizioEnterprise
    SEServiziEnterpriseImpostazioniRegistryCompatibilitaElencoCentriDiCosto = TipoCentroCosto
    SEServiziEnterpriseImpostazioniRegistryCompatibilitaElencoCentriDiCostoSub1 = CentroSubCosto
    SEServiziEnterpriseImpostazioniRegistryCompatibilitaElencoCentriDiCostoSub2 = CentroSubSubCosto
    SEServiziEnterpriseImpostazioniRegistryCompatibilitaElencoFornitori = Fornitore
    SEServiziEnterpriseImpostazioniRegistrySistema35CompatibilitaFlag1 = Flag1Hardware
    SEServiziEnterpriseImpostazioniRegistrySistema35CompatibilitaFlag2 = Flag2Hardware
    SEServiziEnterpriseImpostazioniRegistrySistema35CompatibilitaFlag3 = Flag3Hardware
    ''' <summary>
    ''' These two are literals (1836 and 1837), while the three Compatibilita members take the
    ''' hardware flag values. No NonCompatibilitaFlag3 exists.
    ''' </summary>
    SEServiziEnterpriseImpostazioniRegistrySistema35NonCompatibilitaFlag1 = 1836
    SEServiziEnterpriseImpostazioniRegistrySistema35NonCompatibilitaFlag2 = 1837
    SEServizioEnterprise = ServizioEnterprise
    SEServizioEnterpriseServerDB250 = ServizioEnterprise
    SiglaTipiProblema3Gruppi_Supporto_Autorizzati_Assegnamento_Tipi_Gruppo_Supporto_1 = 1840
    SignorNullaTrovato = 1841
    Simbolo = 1842
    sistema250 = 1843
    Sistema_Filtro1 = Organizzazione
    SISTEMA_MASTER = ModelloHardwareAccessorioInternoMaster
    SistemaAdapterDescrittoreSistemaEnteSede_NET350 = 1846
    SistemaConnettoriAggiornamentoAutomatico = Connettori
    SistemaDeviceSistemaEnteSede_NET350 = 1848
    SistemaEnteSede_NET350 = 1849
    SistemaModuliStampa = ModuliStampaTicketAssetGeneric
    SistemaModuliStampaPDA = 1851
    SistemaModuliStampaPDAViewPagine = 1852
    SistemaModuliStampaViewPagine = ModuliStampaFattureAcquisto
    SistemaUtentiGruppi = Utente
    Siti = Sito
    sito250 = Sito
    Sito350 = Sito
    SITO_DATA = Sito
    Sito_Filtro1 = Area
    Sito_NET350 = Sito
    SitoConnettoreLanleRix = 1861
    SitoHardware = Sito
    SitoLanleRix = 1863
    SitoServerDB250 = Sito
    SitoTipoPostazione250 = 1865
    SitoTipoPostazione350 = Sito
    SitoUscitiTipoPostazione250 = 1867
    SLA = 1868
    SOFTWARE_PROVIDER = 1869
    ''' <summary>
    ''' SoftwareProvider is SOFTWARE_PROVIDER (1869), and SoftwareProviders is 1871.
    ''' </summary>
    SoftwareProvider = SOFTWARE_PROVIDER
    SoftwareProviders = 1871
    Soluzioni = 1872
    Sospensione = 1873
    SottoCentroDiCosto = CentroSubCosto
    SottoModelloHardware = 1875
    SottoNodoInformativo = 1876
    SottoSottoCentroDiCosto = CentroSubSubCosto
    SottoTipoHardware = 1878
    SottoTipoServizio = 1879
    Stabile_Filtro1 = Sito
    Stampante = 1881
    StampantePostazione = 1882
    Stanza = Room
    Stato = 1884
    StringaInformativa = 1885
    StringaVuota = 1886
    StringaVuota_GruppoSupporto = 1887
    StringaVuota_GruppoSupporto_GraficoBacklog = GraficoBackLog
    StringaVuota_GruppoSupporto_GraficoSLA = GraficoSLA
    StringaVuota_GruppoSupporto_GraficoValutazione = GraficoValutazione
    StrumentiGlobali = 1891
    ''' <summary>
    ''' The contract structure names pair up. The base names take GruppoContrattiFornitore (962),
    ''' OrdineCoperture (1496) and OrdinePriorità (1498). The 250 versions take SupportoCmt (1988),
    ''' Coperture (747) and Priorità (1632).
    ''' </summary>
    StrutturaContratti = GruppoContrattiFornitore
    StrutturaContratti250 = SupportoCmt
    StrutturaContrattiTipiCopertura = OrdineCoperture
    StrutturaContrattiTipiCopertura250 = Coperture
    StrutturaContrattiTipiPriorita = OrdinePriorità
    StrutturaContrattiTipiPriorita250 = Priorità
    StrutturaFornitori = Fornitori
    StrutturaGruppiSupporto = TipoGruppoSupporto2
    StrutturaIconeAccessori = CartellaAccessori
    StrutturaIconeModelliDocumenti = CartellaDocumenti
    StrutturaIconeModelliSchedeFlag1 = TipoFlag1Hdw
    StrutturaIconeModelliSchedeFlag2 = TipoFlag2Hdw
    StrutturaIconeModelliSchedeFlag3 = TipoFlag3Hdw
    StrutturaIconeSistemiMaster = CartellaSistemiMasterDiModelloHardware
    StrutturaModelliHardware = Produttore
    StrutturaModuliPdA = 1907
    StrutturaModuliPDALocali = 1908
    StrutturaModuliPDALocaliViewPagine = 1909
    StrutturaModuliPdAViewPagine = 1910
    StrutturaOperatori = GruppoSupporto
    StrutturaPianoOperativo = 1912
    StrutturaPianoOperativoLocali = 1913
    StrutturaPianoOperativoLocaliViewPagine = 1914
    StrutturaPianoOperativoVersioni = RaggruppamentoTipiPianoOperativoVersioni3
    StrutturaPianoOperativoViewPagine = 1916
    StrutturaPostazioniTree_Flag1 = TipoFlag1Post
    StrutturaPostazioniTree_Flag2 = TipoFlag2Post
    StrutturaPostazioniTree_Flag3 = TipoFlag3Post
    StrutturaProduttoriHardware = TipoHardware
    ''' <summary>
    ''' StrutturaRadice is the literal 1921 and does not equal Struttura.
    ''' </summary>
    StrutturaRadice = 1921
    StrutturaRicevutePDA = 1922
    StrutturaRicevutePDAViewPagine = 1923
    StrutturaRicevutePianoOperativo = 1924
    StrutturaRicevutePianoOperativoViewPagine = 1925
    StrutturaServiziAccessori = Servizio
    StrutturaTipiFlag1 = TkFase1Flag1
    StrutturaTipiFlag2 = TkFase1Flag2
    StrutturaTipiFlag3 = TkFase1Flag3
    StrutturaTipiGuasto = GuastoFn
    StrutturaTipiHardware = TipoHdw
    StrutturaTipiPianoOperativo1 = 1932
    StrutturaTipiPianoOperativo2 = TipoPianoOperativo1
    StrutturaTipiPianoOperativo3 = TipoPianoOperativo2
    StrutturaTipiPostazione = TipoPost
    StrutturaTipiPostazionePostazioni = TipoPostazione
    StrutturaTipiProblema1 = TipoProblema
    StrutturaTipiProblema2 = TipoProblema1
    StrutturaTipiProblema3 = TipoProblema2
    StrutturaTipiRiparazione = SupportoRip
    StrutturaTipiSoluzione1 = TipoSoluzione
    StrutturaTipiSoluzione2 = TipoSoluzione1
    StrutturaTipiSoluzione3 = TipoSoluzione2
    StrutturaTipiSospensione = TipoSospensione
    StrutturaTipiWorkInfo = Workinfo
    StrutturaTreeModuliLocali = LocalToolsModuliStampaTicketSupportoModuliGenerici
    StrutturaTreeModuliLocaliViewPagine = ModuloStampaBollaEntrataMerce
    StrutturaTreeModuliPDA = 1948
    StrutturaTreeModuliPDAviewPagine = 1949
    ''' <summary>
    ''' The Stype names take the base kinds, with StypeRoot at Organizzazione (126).
    ''' StypeContrattoGruppoSupporto (1956), StypeFornitoreGruppoSupporto (1961) and
    ''' StypePrioritàGruppoSupporto (1973) are literals.
    ''' </summary>
    StypeArea = Area
    StypeBuilding = Building
    StypeCentroCostoPrimoLivello = TipoCentroCosto
    StypeCentroCostoSecondoLivello = CentroSubCosto
    StypeCentroCostoTerzoLivello = CentroSubSubCosto
    StypeContratto = ContrattoPredefinito
    StypeContrattoGruppoSupporto = 1956
    StypeFlag1Hardware = Flag1Hardware
    StypeFlag2Hardware = Flag2Hardware
    StypeFlag3Hardware = Flag3Hardware
    StypeFornitore = Fornitore
    StypeFornitoreGruppoSupporto = 1961
    StypeGruppoDiOggetti = GruppoDiOggetti
    StypeGruppoSupporto = GruppoSupporto
    StypeModello = ModelloHardware
    StypeModelloAccessorio = ModelloHardwareAccessorio
    StypeModelloMaster = ModelloHardwareAccessorioInternoMaster
    StypePiano = Piano
    StypePostazione = Postazione
    StypePostazioneCarico = Carico
    StypePostazioneScarico = Scarico
    StypePostazioneScaricoAnno = PostazioneScaricoAnno
    StypePostazioniInIngresso = PostIngresso
    StypePrioritàGruppoSupporto = 1973
    StypeProduttore = Produttore
    StypeRoom = Room
    StypeRoot = Organizzazione
    StypeServizio = GruppoDiServizi
    StypeServizioEnterprise = ServizioEnterprise
    StypeSito = Sito
    StypeTipoCopertura = ContrattoTipoCoperturaMenuAttivo350
    StypeTipoGruppoSupportoPrimoLivello = TipoGruppoSupporto1
    StypeTipoGruppoSupportoSecondoLivello = TipoGruppoSupporto2
    StypeTipoHardware = TipoHardware
    StypeTipoPriorità = Priorità
    SubOrganizzazioniHardware = 1985
    SubReportGlobale_305 = 1986
    Supporto1 = 1987
    SupportoCmt = 1988
    SupportoEsterno_Contratto350Predefinito = 1989
    SupportoEsterno_CoperturaTipiProblema350 = 1990
    SupportoEsterno_PrioritàTipiProblema350 = 1991
    SupportoFn = 1992
    SupportoOrganizzazioniHardware = 1993
    SupportoRip = 1994
    Tecnici = 1995
    Tecnico = 1996
    TECNICO_DATA = Tecnico
    Tecnico_Filtro1 = Tecnici
    Tecnico_Filtro2 = NodoDinamicoOrganizzazione
    Tecnico_Filtro3 = TipoGruppoSupporto1
    ''' <summary>
    ''' The Tecnico filters are 2001 and 2002, and Tecnico_Filtro7 is
    ''' RaggruppamentoTipiPianoOperativoBozze3 (1696). No Filtro5 exists.
    ''' </summary>
    Tecnico_Filtro4 = 2001
    Tecnico_Filtro6 = 2002
    Tecnico_Filtro7 = RaggruppamentoTipiPianoOperativoBozze3
    TecnicoGruppiSupportoComponentiTecniciGruppoSupporto350 = 2004
    TecnicoGruppiSupportoComponentiTecniciOperatore250 = 2005
    TecnicoNonLanlerixPlanAgent_Filtro1 = RaggruppamentoTipiPianoOperativoVersioni3
    TelefonoInterno = 2007
    ''' <summary>
    ''' The template letters point to other ModuliStampa values than the ModuloStampa letters: BA
    ''' 1243, LO 1239, NM 1251, OP 1242, RM 1247, SC 1241 and SO 1240.
    ''' </summary>
    TemplateModuliStampaBA = ModuliStampaFattureAcquisto
    TemplateModuliStampaLO = ModuliStampaDDT
    TemplateModuliStampaNM = ModuliStampaSconosciuto
    TemplateModuliStampaOP = ModuliStampaFatturaVendita
    TemplateModuliStampaRM = ModuliStampaGenerici
    TemplateModuliStampaSC = ModuliStampaFatturaPA
    TemplateModuliStampaSO = ModuliStampaEtichette
    TemplateStampa_304 = 2015
    Testo = 2016
    Ticket_Filtro1 = TipoTicket
    TicketsQG_Area_Flag6_Filtro1 = 2018
    TicketsQG_Area_Flag6_Filtro2_TipoTicket_ResaServizioGratis = 2019
    TicketsQG_Area_Flag6_Filtro3_TipoTicket_Promozionale = 2020
    TicketsQG_Organizzazione_Filtro1 = 2021
    TicketsQG_Organizzazione_Filtro1_TipoTicket_FruitoreDirettoNonPagante = 2022
    TicketsQG_Organizzazione_Filtro2 = 2023
    TicketsQG_Organizzazione_Filtro2_Aperti = 2024
    TicketsQG_Organizzazione_Filtro2_TipoTicket_ResaServizioGratis = 2025
    TicketsQG_Organizzazione_Filtro3 = 2026
    TicketsQG_Organizzazione_Filtro3_Aperti = 2027
    TicketsQG_Organizzazione_Filtro3_TipoTicket_Promozionale = 2028
    TicketsQG_Organizzazione_Filtro4_Aperti = 2029
    TIPI_FLAG = 2030
    TIPI_FLAG2 = 2031
    TipiDiGruppoDiSupporto1Tipi2 = TipoGruppoSupporto1
    TipiDiGruppoDiSupporto1Tipi2Gruppi = TipoGruppoSupporto2
    TipiDiTicket = TipoTicket
    TipiFlag1Chiamata = TkFase1Flag1
    TipiFlag1Hardware = TipoFlag1Hdw
    TipiFlag1Postazione = TipoFlag1Post
    TipiFlag1ServizioEnterprise = TipoFlag1Enterprise
    TipiFlag2Chiamata = TkFase1Flag2
    TipiFlag2Hardware = TipoFlag2Hdw
    TipiFlag2Postazione = TipoFlag2Post
    TipiFlag2ServizioEnterprise = TipoFlag2Enterprise
    TipiFlag3Chiamata = TkFase1Flag3
    TipiFlag3Hardware = TipoFlag3Hdw
    TipiFlag3Postazione = TipoFlag3Post
    TipiFlag3ServizioEnterprise = TipoFlag3Enterprise
    TipiFornitoreFornitori_350 = Fornitore
    TipiGruppoSupporto = 2048
    TipiGuasto = TipoGuasto
    TipiHardware = TipoHardware
    TipiPianoOperativoBozze = RaggruppamentoTipiPianoOperativoBozze3
    TipiPriorità = 2052
    TipiProblema3GruppiSupportoAutorizzatiChiusuraTipoNodo = 2053
    TipiRiparazione = TipoRiparazione
    TipiSospensione = TipoSospensione
    TIPO_COPERTURA_DATA = ContrattoTipoCoperturaMenuAttivo
    TIPO_DB = 2057
    Tipo_di_postazione = TipoPostazione
    Tipo_di_ticket = NodoTipoTicket
    TIPO_GRUPPO_03 = 2060
    TIPO_GRUPPO_04 = 2061
    TIPO_GRUPPO_05 = 2062
    ''' <summary>
    ''' TIPO_GRUPPO_SUPPORTO2 is TipoGruppoSupporto2 (2129), while TIPO_GRUPPO_SUPPORTO_2, with an
    ''' extra underscore, is the literal 2066.
    ''' </summary>
    TIPO_GRUPPO_SUPPORTO2 = TipoGruppoSupporto2
    TIPO_GRUPPO_SUPPORTO2_AUTORIZZATO_CHIUSURA = 2064
    TIPO_GRUPPO_SUPPORTO_1 = 2065
    TIPO_GRUPPO_SUPPORTO_2 = 2066
    Tipo_gruppo_supporto_di_primo_livello = TipoGruppoSupporto1
    Tipo_gruppo_supporto_di_secondo_livello = TipoGruppoSupporto2
    TIPO_GUASTO_DATA = TipoGuasto
    TIPO_HARDWARE_DATA = TipoHardware
    TIPO_LIVELLO_2 = 2071
    TIPO_ORGANIZZAZIONE = 2072
    TIPO_ORGANIZZAZIONE_AREA = 2073
    TIPO_ORGANIZZAZIONE_FLAG1 = 2074
    TIPO_ORGANIZZAZIONE_FLAG2 = 2075
    TIPO_ORGANIZZAZIONE_FLAG3 = 2076
    TIPO_ORGANIZZAZIONE_MACROSISTEMA = 2077
    TIPO_ORGANIZZAZIONE_TECNICO = 2078
    TIPO_PRIORITA_DATA = CONTRATTOTIPOPRIORITA
    TIPO_PROBLEMA = 2080
    TIPO_PROBLEMA_1 = 2081
    TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_2 = 2082
    TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_4 = 2083
    TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_5 = 2084
    TIPO_PROBLEMA_2 = 2085
    TIPO_PROBLEMA_3 = 2086
    ''' <summary>
    ''' These three take TipoProblema1, TipoProblema2 and TipoProblema3 (2254, 2261, 2266).
    ''' StrutturaTipiProblema1 to 3 take the values one level lower.
    ''' </summary>
    Tipo_problema_di_primo_livello = TipoProblema1
    Tipo_problema_di_secondo_livello = TipoProblema2
    Tipo_problema_di_terzo_livello = TipoProblema3
    TIPO_ROOT_GRUPPI_SUPPORTO_AUTORIZZATI_CHIUSURA = 2090
    TIPO_SOLUZIONE_1_AUTORIZZATI = 2091
    TIPO_SOLUZIONE_2_AUTORIZZATI = 2092
    TIPO_SOLUZIONE_3_AUTORIZZATI = 2093
    TIPO_SOSPENSIONE_DATA = TipoSospensione
    tipoasset250 = 2095
    TipoCentroCosto = 2096
    TipoCopertoTicket = ContrattoTipoCoperturaMenuAttivo
    TipoCopertoTicket_Filtro1 = Coperture
    TipoCopertoTicket_Filtro2 = ContrattoTipoCoperturaMenuAttivo350
    TipoCopertura = ContrattoTipoCoperturaMenuAttivo
    TipoCoperturaHardware = ContrattoTipoCoperturaMenuAttivo
    TipoDiCopertura = ContrattoTipoCoperturaMenuAttivo
    ''' <summary>
    ''' These two take SLA chart values, 931 and 930, not TipoGruppoSupporto1 or
    ''' TipoGruppoSupporto2.
    ''' </summary>
    TipoDiGruppoSupportoDiPrimoLivello = GraficoSLAMasterTipoGruppoSupporto1
    TipoDiGruppoSupportoDiSecondoLivello = GraficoSLAInterventiRichiesti
    TipoDiPriorita = CONTRATTOTIPOPRIORITA
    TipoDiPriorità = CONTRATTOTIPOPRIORITA
    TipoDispositivo = 2107
    TipoDocumento = 2108
    ''' <summary>
    ''' TipoFlag1 to TipoFlag3ServizioEnterprise run from 2109 to 2121. Because no TipoFlag3 or
    ''' TipoFlag2ServizioEnterprise exists, TipoFlag2Post (2117) is followed directly by
    ''' TipoFlag3Enterprise (2118).
    ''' </summary>
    TipoFlag1 = 2109
    TipoFlag1Enterprise = 2110
    TipoFlag1Hdw = 2111
    TipoFlag1Post = 2112
    TipoFlag1ServizioEnterprise = 2113
    TipoFlag2 = 2114
    TipoFlag2Enterprise = 2115
    TipoFlag2Hdw = 2116
    TipoFlag2Post = 2117
    TipoFlag3Enterprise = 2118
    TipoFlag3Hdw = 2119
    TipoFlag3Post = 2120
    TipoFlag3ServizioEnterprise = 2121
    ''' <summary>
    ''' These two are the backlog charts 921 and 920.
    ''' </summary>
    TipoGruppiSupporto1Scheda = GraficoBacklogMasterTipoGruppoSupporto1
    TipoGruppiSupporto2Scheda = GraficoBacklogInterventiRichiesti
    TipoGruppoDiSupporto1 = TipoGruppoSupporto1
    TipoGruppoDiSupporto2 = TipoGruppoSupporto2
    ''' <summary>
    ''' TipoGruppoSupporto is 2126, TipoGruppoSupporto1 2127 and TipoGruppoSupporto2 2129. The line
    ''' between them is set to another member and leaves 2128 empty.
    ''' </summary>
    TipoGruppoSupporto = 2126
    TipoGruppoSupporto1 = 2127
    TipoGruppoSupporto1TipoPostazione350 = TipoGruppoSupporto1
    TipoGruppoSupporto2 = 2129
    TipoGruppoSupporto2TipoPostazione250 = 2130
    TipoGruppoSupporto2TipoPostazione350 = TipoGruppoSupporto2
    TipoGruppoSupporto_Filtro1 = TipoGruppoSupporto1
    TipoGruppoSupportoPrimoLivelloElencoHardware = TipoGruppoSupporto1
    TipoGruppoSupportoSecondoLivelloElencoHardware = TipoGruppoSupporto2
    TipoGruppoSupportoTipoPostazione250 = 2135
    TipoGuasto = 2136
    TipoGuasto_Filtro1 = GuastoFn
    ''' <summary>
    ''' TipoHardware is 2138 and TipoHdw is 2147. Folder names such as CartellaTipiHardware take the
    ''' latter.
    ''' </summary>
    TipoHardware = 2138
    tipohardware250 = TipoHardware
    TipoHardware350 = TipoHardware
    TipoHardware_Filtro1 = TipoHardware
    TipoHardware_NET350 = TipoHardware
    TipoHardwareAccessorio = ModelloHardwareAccessorio
    TipoHardwareElencoHardware = TipoHardware
    TipoHardwareMaster = ModelloHardwareAccessorioInternoMaster
    TipoHardwareServerDB250 = TipoHardware
    TipoHdw = 2147
    TipologieCaricoScarico = 2148
    TipoModello = 2149
    TipoModelloHardware_Flag1_Filtro1 = Flag1Hardware
    TipoModelloHardware_Flag2_Filtro1 = Flag2Hardware
    TipoModelloHardware_Flag3_Filtro1 = Flag3Hardware
    TipoNodo_TipiCopertura = 2153
    TipoNodo_TipiProblema3 = 2154
    TIPONODO_TIPOGRUPPOSUPPORTO2 = 2155
    ''' <summary>
    ''' Members named after the enum itself are reached as
    ''' TipoNodoAlberoStruttura.TipoNodoAlberoStrutturaArea and so on. Most are set to base kinds,
    ''' and this one is the literal 2156.
    ''' </summary>
    TipoNodoAlberoStrutturaAccessorio = 2156
    TipoNodoAlberoStrutturaArea = Area
    TipoNodoAlberoStrutturaBuilding = Building
    TipoNodoAlberoStrutturaCentriDiCosto = CCostoFn
    TipoNodoAlberoStrutturaCentroDiCosto = TipoCentroCosto
    TipoNodoAlberoStrutturaContratto = ContrattoPredefinito
    TipoNodoAlberoStrutturaCopertura = ContrattoTipoCoperturaMenuAttivo350
    TipoNodoAlberoStrutturaFlag1 = TipoFlag1
    TipoNodoAlberoStrutturaFlag1Hardware = Flag1Hardware
    TipoNodoAlberoStrutturaFlag1Postazione = Flag1Postazione
    TipoNodoAlberoStrutturaFlag1ServizioEnterprise = TipoFlag1ServizioEnterprise
    TipoNodoAlberoStrutturaFlag2 = TipoFlag2
    TipoNodoAlberoStrutturaFlag2Hardware = Flag2Hardware
    TipoNodoAlberoStrutturaFlag2Postazione = Flag2Postazione
    TipoNodoAlberoStrutturaFlag2ServizioEnterprise = FlagServizioEnterprise
    TipoNodoAlberoStrutturaFlag3 = Flag3
    TipoNodoAlberoStrutturaFlag3Hardware = Flag3Hardware
    TipoNodoAlberoStrutturaFlag3Postazione = Flag3Postazione
    TipoNodoAlberoStrutturaFlag3ServizioEnterprise = TipoFlag3ServizioEnterprise
    TipoNodoAlberoStrutturaFornitore = Fornitore
    TipoNodoAlberoStrutturaFornitori = Fornitori
    TipoNodoAlberoStrutturaGruppoDiServizi = GruppoDiServizi
    TipoNodoAlberoStrutturaGruppoSupporto = GruppoSupporto
    TipoNodoAlberoStrutturaHardware = Hardware
    TipoNodoAlberoStrutturaLicenzaSoftware = 2180
    TipoNodoAlberoStrutturaMacroOrganizzazione = MacroOrganizzazione
    TipoNodoAlberoStrutturaModelloHardware = ModelloHardware
    TipoNodoAlberoStrutturaOperatore = Operatore
    TipoNodoAlberoStrutturaOrganizzazione = Organizzazione
    TipoNodoAlberoStrutturaPiano = Piano
    TipoNodoAlberoStrutturaPostazione = Postazione
    TipoNodoAlberoStrutturaPostazioneCarico = Carico
    TipoNodoAlberoStrutturaPostazioneScarico = Scarico
    ''' <summary>
    ''' This member is MovimentoHdw (1278), and TipoNodoAlberoStrutturaPostazioniFlag is the literal
    ''' 2190.
    ''' </summary>
    TipoNodoAlberoStrutturaPostazioniCaricoScarico = MovimentoHdw
    TipoNodoAlberoStrutturaPostazioniFlag = 2190
    TipoNodoAlberoStrutturaPriorita = Priorità
    TipoNodoAlberoStrutturaProduttoreHardware = Produttore
    TipoNodoAlberoStrutturaQGFlag1 = CategoriaFlag
    TipoNodoAlberoStrutturaQGFlag2 = QGFlag2
    TipoNodoAlberoStrutturaQGFlag3 = CategoriaAssetPerSerialNumber
    TipoNodoAlberoStrutturaRadice = Struttura
    TipoNodoAlberoStrutturaRadiceAsset = 2197
    TipoNodoAlberoStrutturaRegione = Regione
    TipoNodoAlberoStrutturaRoom = Room
    TipoNodoAlberoStrutturaRoomIngresso = PostIngresso
    TipoNodoAlberoStrutturaRoomIngressoUscita = PostIngressoUscita
    TipoNodoAlberoStrutturaRoomUscita = PostUscita
    TipoNodoAlberoStrutturaServizioAccessorio = ServizioAccessorioStrumentazione
    TipoNodoAlberoStrutturaServizioEnterprise = ServizioEnterprise
    TipoNodoAlberoStrutturaSito = Sito
    TipoNodoAlberoStrutturaSoftware = 2206
    TipoNodoAlberoStrutturaSubCentroDiCosto = CentroSubCosto
    TipoNodoAlberoStrutturaSubSubCentroDiCosto = CentroSubSubCosto
    TipoNodoAlberoStrutturaTecnico = Tecnico
    ''' <summary>
    ''' TipiFlag1 is 2210. TipiFlag2 (2212), TipiFlag2Hardware (2213), TipiFlag3 (2216) and
    ''' TipiFlag3Hardware (2217) are literals, while the Postazione and ServizioEnterprise variants
    ''' are set to other members.
    ''' </summary>
    TipoNodoAlberoStrutturaTipiFlag1 = 2210
    TipoNodoAlberoStrutturaTipiFlag1Postazione = TipoFlag1Post
    TipoNodoAlberoStrutturaTipiFlag2 = 2212
    TipoNodoAlberoStrutturaTipiFlag2Hardware = 2213
    TipoNodoAlberoStrutturaTipiFlag2Postazione = TipoFlag2Post
    TipoNodoAlberoStrutturaTipiFlag2ServizioEnterprise = TipoFlag2Enterprise
    TipoNodoAlberoStrutturaTipiFlag3 = 2216
    TipoNodoAlberoStrutturaTipiFlag3Hardware = 2217
    TipoNodoAlberoStrutturaTipiFlag3Postazione = TipoFlag3Post
    TipoNodoAlberoStrutturaTipiFlag3ServizioEnterprise = TipoFlag3Enterprise
    TipoNodoAlberoStrutturaTipiPostazione = TipoPost
    TipoNodoAlberoStrutturaTipoGruppoSupporto1 = TipoGruppoSupporto1
    TipoNodoAlberoStrutturaTipoGruppoSupporto2 = TipoGruppoSupporto2
    TipoNodoAlberoStrutturaTipoHardware = TipoHardware
    TipoNodoAlberoStrutturaTipoPostazione = TipoPostazione
    TipoNodoAlberoStrutturaTipoProblema1 = TipoProblema1
    TipoNodoAlberoStrutturaTipoProblema2 = TipoProblema2
    TipoNodoAlberoStrutturaTipoProblema3 = TipoProblema3
    TipoNodoAlberoStrutturaTipoTicket = NodoTipoTicket
    ''' <summary>
    ''' The three Totale members are consecutive literals, 2229 to 2231.
    ''' </summary>
    TipoNodoAlberoStrutturaTotaleAsset = 2229
    TipoNodoAlberoStrutturaTotaleChiamate = 2230
    TipoNodoAlberoStrutturaTotaleTickets = 2231
    ''' <summary>
    ''' TipoPianoOperativo1 to 3 are 2232, 2233 and 2234. Their Filtro names share those values.
    ''' </summary>
    TipoPianoOperativo1 = 2232
    TipoPianoOperativo2 = 2233
    TipoPianoOperativo3 = 2234
    TipoPianoOperativo3_350 = TipoPianoOperativo3
    TipoPianoOperativo_Filtro1 = TipoPianoOperativo1
    TipoPianoOperativo_Filtro2 = TipoPianoOperativo2
    TipoPianoOperativo_Filtro3 = TipoPianoOperativo3
    TipoPianoOperativoBozza_Filtro1 = TipoPianoOperativoBozze
    TipoPianoOperativoBozza_Versione_Filtro1 = VersionePianoOperativo
    ''' <summary>
    ''' TipoPianoOperativoBozze is 2241. The Bozze350 name on the next line takes 1696 instead.
    ''' </summary>
    TipoPianoOperativoBozze = 2241
    TipoPianoOperativoBozze350 = RaggruppamentoTipiPianoOperativoBozze3
    TipoPianoOperativoVersioni350 = RaggruppamentoTipiPianoOperativoVersioni3
    TipoPost = 2244
    TipoPostazione = 2245
    TipoPostazione_Filtro1 = TipoPost
    TipoPostazione_Flag1 = Flag1Postazione
    TipoPostazione_Flag2 = Flag2Postazione
    TipoPostazione_Flag3 = Flag3Postazione
    TipoPriorita = CONTRATTOTIPOPRIORITA
    TipoPriorità = CONTRATTOTIPOPRIORITA
    TipoPrioritàHardware = CONTRATTOTIPOPRIORITA
    ''' <summary>
    ''' TipoProblema is 2253. It is what the Lista, Cartella and Struttura problem-1 names and
    ''' TipoProblema_Filtro1 resolve to.
    ''' </summary>
    TipoProblema = 2253
    TipoProblema1 = 2254
    TipoProblema1_NodoForm_GruppiSupportoAutorizzatiAssegnazione = 2255
    TipoProblema1GruppiSupportoAutorizzatiApprovazioneTipoGruppoSupporto1 = 2256
    TipoProblema1GruppiSupportoAutorizzatiApprovazioneTipoGruppoSupporto2 = 2257
    TipoProblema1GruppoSupportoGruppoSupporto_Autorizzato_Assegnazione = 2258
    TipoProblema1GruppoSupportoTipoGruppoSupporto1_Autorizzato_Assegnazione = 2259
    TipoProblema1GruppoSupportoTuttiTipiGruppoSupporto1_Autorizzato_Assegnazione = 2260
    TipoProblema2 = 2261
    TipoProblema2_NodoForm_GruppiSupportoAutorizzatiAssegnazione = 2262
    TipoProblema2GruppoSupporto = 2263
    TipoProblema2GruppoSupportoAutorizzatoChiusuraGruppoSupporto1 = 2264
    TipoProblema2GruppoSupportoAutorizzatoChiusuraGruppoSupporto2 = 2265
    TipoProblema3 = 2266
    TipoProblema3FornitoreContrattoAutorizzato = 2267
    TipoProblema3FornitoreContrattoTipoCopertura = 2268
    TipoProblema_Filtro1 = TipoProblema
    TipoRegola = 2270
    TipoRelazione = 2271
    TipoRiparazione = 2272
    TipoRiparazione_Filtro1 = SupportoRip
    TipoSchemaLogico = 2274
    TipoServizio = 2275
    TipoServizioEnterprise_Flag1 = TipoFlag1ServizioEnterprise
    TipoServizioEnterprise_Flag2 = FlagServizioEnterprise
    TipoServizioEnterprise_Flag3 = TipoFlag3ServizioEnterprise
    ''' <summary>
    ''' TipoSoluzione to TipoSoluzione3 are 2279 to 2282.
    ''' </summary>
    TipoSoluzione = 2279
    TipoSoluzione1 = 2280
    TipoSoluzione2 = 2281
    TipoSoluzione3 = 2282
    TipoSoluzione_Filtro1 = TipoSoluzione
    TipoSospensione = 2284
    TipoSospensione_Filtro1 = TipoSospensione
    TipoSupporto = 2286
    TipoTicket = 2287
    TipoTicket_Flag1 = TipoFlag1
    TipoTicket_Flag1_Filtro1 = TkFase1Flag1
    TipoTicket_Flag2 = TipoFlag2
    TipoTicket_Flag2_Filtro1 = TkFase1Flag2
    TipoTicket_Flag3 = Flag3
    TipoTicket_Flag3_Filtro1 = TkFase1Flag3
    ''' <summary>
    ''' TipoWorkInfo is ListaTipiWorkInfo (1137), while TipoWorkInfo_Filtro1 is Workinfo (2454).
    ''' </summary>
    TipoWorkInfo = ListaTipiWorkInfo
    TipoWorkInfo_Filtro1 = Workinfo
    TitolareOperatori = 2296
    TitolareTipiFlag1 = 2297
    TitolareTipiFlag2 = 2298
    TitolareTipiFlag3 = 2299
    ''' <summary>
    ''' TkFase1 is 2300, and the three flag versions are 2301 to 2303.
    ''' </summary>
    TkFase1 = 2300
    TkFase1Flag1 = 2301
    TkFase1Flag2 = 2302
    TkFase1Flag3 = 2303
    ''' <summary>
    ''' TN_Area is the literal 2304, while TNAS_AREA is Area (127). The two never compare equal.
    ''' </summary>
    TN_Area = 2304
    TN_Building = Building
    TN_Case = 2306
    TN_CentroCosto = TipoCentroCosto
    TN_CentroSubCosto = CentroSubCosto
    TN_CentroSubSubCosto = CentroSubSubCosto
    ''' <summary>
    ''' The connection kinds 2310, 2311 and 2312 are consecutive literals.
    ''' </summary>
    TN_Connessione_connessa_con_SqlConnection = 2310
    TN_Connessione_connessa_con_TConnection = 2311
    TN_Connessione_connessa_MicrosoftTransactSQL = 2312
    TN_Contratto = ContrattoPredefinito
    TN_DataBase = 2314
    TN_FLag1 = TipoFlag1
    TN_FLag2 = TipoFlag2
    TN_FLag3 = Flag3
    TN_FlagGenerale1 = CategoriaFlag
    TN_FlagGenerale2 = QGFlag2
    TN_FlagGenerale3 = CategoriaAssetPerSerialNumber
    TN_FlagHardware1 = Flag1Hardware
    TN_FlagHardware2 = Flag2Hardware
    TN_FlagHardware3 = Flag3Hardware
    TN_FlagPostazione1 = Flag1Postazione
    TN_FlagPostazione2 = Flag2Postazione
    TN_FlagPostazione3 = Flag3Postazione
    TN_Fornitore = Fornitore
    TN_GruppoServizi = GruppoDiServizi
    TN_GruppoSupporto = GruppoSupporto
    TN_Hardware = Hardware
    TN_MacroOrganizzazione = MacroOrganizzazione
    TN_ModelloHardware = ModelloHardware
    TN_OperatoreNT = Operatore
    TN_Organizzazione = Organizzazione
    TN_Piano = Piano
    TN_Postazione = Postazione
    TN_PostazioneCarico = Carico
    TN_PostazioneScarico250 = Scarico
    TN_Priorita = Priorità
    TN_ProduttoreHardware = Produttore
    TN_Regioni = Regione
    TN_Room = Room
    TN_RoomIngresso = PostIngresso
    TN_RoomUscita = PostUscita
    TN_Server = Struttura
    TN_ServizioAccessorio = ServizioAccessorioStrumentazione
    TN_ServizioEnterprise = ServizioEnterprise
    TN_SistemaEnterpriseFlag1 = TipoFlag1ServizioEnterprise
    TN_SistemaEnterpriseFlag2 = FlagServizioEnterprise
    TN_SistemaEnterpriseFlag3 = TipoFlag3ServizioEnterprise
    TN_Sito = Sito
    TN_Tecnico = Tecnico
    TN_TipoCopertura = ContrattoTipoCoperturaMenuAttivo350
    ''' <summary>
    ''' TN_TipoGruppoSupporto1 is the literal 2354, while TN_TipoGruppoSupporto2 on the next line is
    ''' TipoGruppoSupporto2 (2129).
    ''' </summary>
    TN_TipoGruppoSupporto1 = 2354
    TN_TipoGruppoSupporto2 = TipoGruppoSupporto2
    TN_TipoHardware = TipoHardware
    TN_TipoPostazione = TipoPostazione
    TN_TipoProblema1 = TipoProblema1
    TN_TipoProblema2 = TipoProblema2
    TN_TipoProblema3 = TipoProblema3
    TN_TipoTicket = NodoTipoTicket
    TNAS_AREA = Area
    TNAS_BUILDING = Building
    TNAS_CENTROCOSTO = TipoCentroCosto
    TNAS_CENTROSUBCOSTO = CentroSubCosto
    TNAS_CENTROSUBSUBCOSTO = CentroSubSubCosto
    TNAS_DataBaseConnesso = ServerAggiornato
    TNAS_DataBaseDisconesso = ServerNonSupportato
    TNAS_DataBaseNonTrustworthy = ServerAggiornabile
    TNAS_FLAG1_POSTAZIONE = Flag1Postazione
    TNAS_FLAG2_POSTAZIONE = Flag2Postazione
    TNAS_FLAG3_POSTAZIONE = Flag3Postazione
    TNAS_FORNITORE_CONTRATTO = Fornitore
    TNAS_FORNITORE_COPERTURA_CONTRATTO = ContrattoTipoCoperturaMenuAttivo350
    TNAS_FORNITORE_PRIORITA_GS = Priorità
    TNAS_FORNITORE_SERVIZIO_SUPPORTO_CONTRATTO = ContrattoPredefinito
    TNAS_GRUPPOSUPPORTO = GruppoSupporto
    ''' <summary>
    ''' TNAS_Hardware is 1070, reached directly. HardwareGruppoDiOggetti reaches the same value
    ''' through it.
    ''' </summary>
    TNAS_Hardware = HardwarePerOrganizzazionePerGruppoDiServiziPerServizioEnterprisePerGruppoDiOggetti
    TNAS_NonValorizzabile = 2379
    TNAS_ORGANIZZAZIONE = Organizzazione
    TNAS_PIANO = Piano
    TNAS_POSTAZIONI_ANNO_SCARICAMENTO = RoomUscitaAnniScaricamento
    TNAS_ROOM = Room
    TNAS_ROOM_INGRESSO = PostIngresso
    TNAS_ROOM_USCITA = PostUscita
    ''' <summary>
    ''' This member resolves through ServerInaccessibile to StrutturaVietata, 5.
    ''' </summary>
    TNAS_ServerNonDisponibile = ServerInaccessibile
    TNAS_SITO = Sito
    TNAS_TIPOGRUPPOSUPPORTO_I = TipoGruppoSupporto1
    TNAS_TIPOGRUPPOSUPPORTO_II = TipoGruppoSupporto2
    TrasferimentiAnnoCornice = 2390
    TreeOrganigramma = Organizzazione
    TreeViewGruppoSupportoAutorizzatoAssegnazione = 2392
    TreeViewRadiceTipiProblema3GruppiSupportoAutorizzatiChiusura = 2393
    TreeViewRoot = StrutturaLegacy
    TUTTE_LE_ORGANIZZAZIONI = StrutturaLegacy
    TUTTE_LE_ORGANIZZAZIONI_MENU = 2396
    ''' <summary>
    ''' TutteLivello1 is Struttura (2), while levels 2 and 3 are literals, 2398 and 2399.
    ''' </summary>
    TutteLivello1 = Struttura
    TutteLivello2 = 2398
    TutteLivello3 = 2399
    ''' <summary>
    ''' The four TUTTI_I members are consecutive literals, 2400 to 2403.
    ''' </summary>
    TUTTI_I_CONTRATTI = 2400
    TUTTI_I_FORNITORI = 2401
    TUTTI_I_TIPI_DI_COPERTURA = 2402
    TUTTI_I_TIPI_DI_PRIORITÀ = 2403
    TuttiGliOggettiGruppiServizioEnterprise = GruppoDiServizi
    TuttiGliOggettiGruppiServizioEnterprise_GruppoOggetti = GruppoDiOggetti
    TuttiGliOggettiGruppiServizioEnterprise_Servizio = ServizioEnterprise
    TuttiGliOggettiHardware_CentroCosto = TipoCentroCosto
    TuttiGliOggettiHardware_CentroCosto_Subcosto = CentroSubCosto
    TuttiGliOggettiHardware_CentroCosto_SubCosto_SubSubCosto = CentroSubSubCosto
    ''' <summary>
    ''' The three flag members are literals (2410 to 2412), while the cost-centre, supplier and type
    ''' members around them are set to shared values.
    ''' </summary>
    TuttiGliOggettiHardware_Flag1 = 2410
    TuttiGliOggettiHardware_Flag2 = 2411
    TuttiGliOggettiHardware_Flag3 = 2412
    TuttiGliOggettiHardware_Fornitori = Fornitori
    TuttiGliOggettiHardware_Fornitori_Fornitore = Fornitore
    TuttiGliOggettiHardware_Modelli = 2415
    TuttiGliOggettiHardware_TipiCopertura_TipoCopertura = ContrattoTipoCoperturaMenuAttivo350
    TuttiGliOggettiHardware_TipiGruppoSupporto_Primo_livello = TipoGruppoSupporto1
    TuttiGliOggettiHardware_TipiGruppoSupporto_Primo_livello_TipoGruppoSupporto = 2418
    TuttiGliOggettiHardware_TipiGruppoSupporto_Secondo_livello = TipoGruppoSupporto2
    TuttiGliOggettiHardware_TipiHardware = TipoHdw
    TuttiGliOggettiHardware_TipiHardware_TipoHardware = TipoHardware
    TuttiGliOggettiHardware_TipiHardware_TipoHardware_ProduttoreHardware = Produttore
    TuttiGliOggettiHardware_TipiHardwareRimovibili = 2423
    TuttiGliOggettiHardware_TipiPriorità_TipoPriorità = Priorità
    ''' <summary>
    ''' This member is Struttura (2), the same value as the other global root names.
    ''' </summary>
    TuttiGliOggettiHardwareGlobale = Struttura
    TuttiGliOggettiHardwareSuArea = Area
    TuttiGliOggettiHardwareSuBuilding = Building
    TuttiGliOggettiHardwareSuOrganizzazioniMultiple = Organizzazione
    TuttiGliOggettiHardwareSuPiano = Piano
    TuttiGliOggettiHardwareSuPostazione = Postazione
    TuttiGliOggettiHardwareSuPostazioneCarico = Carico
    TuttiGliOggettiHardwareSuPostazioneScarico = Scarico
    TuttiGliOggettiHardwareSuPostazioneScaricoAnno = PostazioneScaricoAnno
    TuttiGliOggettiHardwareSuPostazioniInIngresso = PostIngresso
    TuttiGliOggettiHardwareSuRoom = Room
    TuttiGliOggettiHardwareSuSito = Sito
    TuttiSettoriEFunzioni = 2437
    ''' <summary>
    ''' Uscita, Utente, UtenteOGruppoNT and UtenteOGruppoSQL run from 2438 to 2441.
    ''' </summary>
    Uscita = 2438
    Utente = 2439
    UtenteOGruppoNT = 2440
    UtenteOGruppoSQL = 2441
    Utenti_e_protezione = 2442
    Utenza = 2443
    ''' <summary>
    ''' Valutazione is 2444, and ContrattoSupporto is set to it.
    ''' </summary>
    Valutazione = 2444
    VersionePianoOperativo = 2445
    Vietato = 2446
    VietatoAccedere = 2447
    VietatoAllOperatore = 2448
    VisibilitaNegata = 2449
    VoceContratto = ServizioAccessorioStrumentazione
    ''' <summary>
    ''' Vuoto is 2451 and VuotoAlbero 2452, not 0.
    ''' </summary>
    Vuoto = 2451
    VuotoAlbero = 2452
    ''' <summary>
    ''' WebVirtualDirectory is Postazione (132).
    ''' </summary>
    WebVirtualDirectory = Postazione
    Workinfo = 2454
    ''' <summary>
    ''' Workstation is 2455, the highest value in the enum. A member added after it without a value
    ''' would get 2456.
    ''' </summary>
    Workstation = 2455

End Enum

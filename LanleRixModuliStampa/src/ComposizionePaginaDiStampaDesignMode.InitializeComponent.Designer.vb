Partial Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ComposizionePaginaDiStampaDesignMode))
        Me.ButtonTappo = New System.Windows.Forms.Button()
        Me.HS = New System.Windows.Forms.HScrollBar()
        Me.VS = New System.Windows.Forms.VScrollBar()
        Me.PanelPagina = New System.Windows.Forms.Panel()
        Me.ContextMenuStripPagina = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuElementoGlobale = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoGlobaleImmagine = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoGlobaleCasellaDiTesto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoGlobaleCasellaDiTestoRTF = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoGlobaleDescrizioneOrganizzazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoGlobaleCampiSpeciali = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoGlobaleCampiSpecialiNumeroPagina = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoGlobaleCampiSpecialiDataCorrente = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterprise = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseDescrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseIconaServizioEnterprise = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseCentriDiCosto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseCentriDiCostoPrimoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseCentriDiCostoSecondoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseCentriDiCostoTerzoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseFlag = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseFlagFlag1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseFlagFlag1Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseFlagFlag1Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseFlagFlag2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseFlagFlag2Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseFlagFlag2Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseFlagFlag3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseFlagFlag3Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseFlagFlag3Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietario = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioPrefisso = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioDescrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioRuolo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioImmagine = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioTipo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioIcona = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioUtenteAssociato = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioTelefono = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioTelefono2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioTelefonoMobile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioTelefonoFax = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioeMail = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoServizioEnterpriseProprietarioDipartimento = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioMatricolaAziendale = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoServizioEnterpriseProprietarioNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioListaOggetti = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCosto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoPrimoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoSecondoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoTerzoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioFlag = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoServizioEnterpriseProprietarioPosizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneArea = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneSito = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneBuilding = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioPosizionePiano = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneRoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazionePrefisso = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneDescrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneRuolo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneImmagine = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneTipo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneIcona = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneUtenteAssociato = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneTelefono = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneTelefono2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneTelefonoMobile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneTelefonoFax = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneTelefonoAbitazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneTelefonoAbitazione2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneEMail = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemInizioManager = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoPostazioneManager = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerPrefisso = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerDescrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerRuolo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerImmagine = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerTipo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerIcona = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerUtenteAssociato = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerTelefono = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerTelefono2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerTelefonoMobile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerTelefonoFax = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerTelefonoAbitazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerTelefonoAbitazione2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerEMail = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerDipartimento = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerMatricolaAziendale = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerListaOggetti = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerCentriDiCosto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerCentriDiCostoPrimoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerCentriDiCostoSecondoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerCentriDiCostoTerzoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerFlag = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerFlagFlag1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerFlagFlag1Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerFlagFlag1Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerFlagFlag2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerFlagFlag2Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerFlagFlag2Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerFlagFlag3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerFlagFlag3Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerFlagFlag3Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoPostazioneManagerPosizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerPosizioneArea = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerPosizioneSito = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerPosizioneBuilding = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerPosizionePiano = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneManagerPosizioneRoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneDipartimento = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneMatricolaAziendale = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemFineManager = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoPostazioneNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneListaOggetti = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneCentriDiCosto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneCentriDiCostoPrimoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneCentriDiCostoSecondoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneCentriDiCostoTerzoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneFlag = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneFlagFlag1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneFlagFlag1Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneFlagFlag1Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneFlagFlag2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneFlagFlag2Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneFlagFlag2Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneFlagFlag3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneFlagFlag3Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazioneFlagFlag3Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoPostazionePosizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazionePosizioneArea = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazionePosizioneSito = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazionePosizioneBuilding = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazionePosizionePiano = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoPostazionePosizioneRoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardware = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareDescrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareDescrizioneEstesa = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareQRCode = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareAssistenza = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareAssistenzaDecorrenzaGaranzia = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareAssistenzaMesiGaranzia = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareAssistenzaScadenzaGaranzia = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoOggettoHardwareAssistenzaSerialNumber = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareAssistenzaSerialNumber2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareAssistenzaMatricola = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareAssistenzaUUID = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareContabilità = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareContabilitàDataDocumento = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareContabilitàCodiceDocumento = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquisto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoEmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareCentriDiCosto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareCentriDiCostoPrimoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareCentriDiCostoSecondoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareCentriDiCostoTerzoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietario = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioPrefisso = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioDescrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioRuolo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioImmagine = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioTipo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioIcona = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioUtenteAssociato = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioTelefono = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioTelefono2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioTelefonoMobile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioTelefonoFax = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioTelefonoAbitazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioTelefonoAbitazione2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioEMail = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioDipartimento = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioMatricolaAziendale = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioListaOggetti = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCosto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoPrimoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoSecondoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoTerzoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioFlag = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag1Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag2Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag3Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoOggettoHardwareProprietarioPosizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioPosizioneArea = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioPosizioneSito = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioPosizioneBuilding = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioPosizionePiano = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareProprietarioPosizioneRoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoOggettoHardwareModello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareModelloImmagineOggetto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareModelloTipoHardware = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareModelloProduttoreHardware = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareModelloModelloHardware = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareModelloModelloHardwareModello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareModelloModelloHardwarePartNumber = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareModelloModelloHardwareNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareRete = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareReteNomeDominio = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareReteNomeNetBIOS = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareReteIndirizzoMAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareReteIndirizzoIPv4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareReteIndirizzoIPv6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareFonia = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareFoniaIMEI = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareFoniaIMEI2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareFoniaMSISDN = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareFoniaPIN = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareFoniaPUK = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoOggettoHardwareSoftware = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareSoftwareSistemaOperativo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareSoftwareVersione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareSoftwareServicePack = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareSoftwareLingua = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoOggettoHardwareSoftwareApplicazioni = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareSoftwareApplicazioniUnaColonna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareSoftwareApplicazioniDueColonne = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareHardware = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareHardwareVersioneBIOS = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareHardwareDataBIOS = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareHardwareMemoriaRAM = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareHardwareProcessore = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareHardwareProcessoreModelloCPU = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareHardwareProcessoreNumeroCore = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareHardwareProcessoreNumeroVCPU = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoOggettoHardwareHardwareComponenti = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareHardwareComponentiUnaColonna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareHardwareComponentiDueColonne = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareFlag = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareFlagFlag1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareFlagFlag1Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareFlagFlag1Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareFlagFlag2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareFlagFlag2Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareFlagFlag2Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareFlagFlag3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareFlagFlag3Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoOggettoHardwareFlagFlag3Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamata = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataStatoChiamata = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataIdentificazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataIdentificazioneCodiceCompleto = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoChiamataIdentificazioneTipoChiamata = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataIdentificazioneTipoChiamataCodiceTipoChiamata = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataIdentificazioneTipoChiamataDescrizioneTipoChiamata = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataIdentificazioneTipoChiamataTipoIcona = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataIdentificazioneAnnoRiferimento = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataIdentificazioneNumeroChiamata = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataOggetto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataOggettoIcona = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataOggettoTipo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataOggettoDescrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataQRCode = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoChiamataDate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateApertura = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateAperturaDataApertura = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateApprovazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateApprovazioneDataApprovazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateAssegnazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateAssegnazioneDataAssegnazioneCorrente = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateAssegnazioneDataLimitePrimaAssegnazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazioneStato = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateLavorazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateLavorazioneDataPrimaLavorazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateLavorazioneDataLavorazioneCorrente = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateLavorazioneDataLimitePrimaLavorazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateLavorazioneDataPrimaLavorazioneStato = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateSospensione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateSospensioneDataSospensione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateChiusura = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateChiusuraDataChiusura = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateChiusuraDataLimiteChiusura = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateChiusuraDataChiusuraStato = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateValutazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataDateValutazioneDataValutazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamata = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataPrefisso = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataDescrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataRuolo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataImmagine = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataTipo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataIcona = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataUtenteAssociato = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataTelefono = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataTelefono2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataTelefonoMobile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataTelefonoFax = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataTelefonoAbitazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataTelefonoAbitazione2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataeMail = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataSeparatore1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoChiamataContattoChiamataDipartimento = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataMatricolaAziendale = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataSeparatore2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoChiamataContattoChiamataNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataListaOggetti = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataFlag = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataFlagFlag1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataFlagFlag1Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataFlagFlag1Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataFlagFlag2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataFlagFlag2Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataFlagFlag2Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataFlagFlag3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataFlagFlag3Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataFlagFlag3Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataCentriDiCosto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataCentriDiCostoPrimoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataCentriDiCostoSecondoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataCentriDiCostoTerzoLivello = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataSeparatore3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoChiamataContattoChiamataPosizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataPosizioneArea = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataPosizioneSito = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataPosizioneBuilding = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataPosizionePiano = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoChiamataPosizioneRoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoAlternativo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoAlternativoDescrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoAlternativoTelefono = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoAlternativoEmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoAlternativoIndirizzo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataContattoAlternativoNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataTipoProblema = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataTipoProblema1Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataTipoProblema2Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataTipoProblema3Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataTipoProblemaTitolo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataTipoProblemaNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoInterno = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoInternoTipoGruppoSupporto1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoInternoTipoGruppoSupporto2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoInternoGruppoSupporto = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoChiamataSupportoInternoApertura = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoInternoAperturaLoginOperatoreApertura = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoInternoApprovazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoInternoApprovazioneLoginOperatoreApprovazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoInternoAssegnazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnato = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoInternoAssegnazioneDescrizioneOperatoreAssegnato = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoInternoAssegnazioneImmagineOperatoreAssegnato = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoInternoSospensione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoInternoSospensioneLoginOperatoreSospensione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoInternoChiusura = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoInternoChiusuraLoginOperatoreChiusura = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsterno = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoFornitore = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoFornitoreDescrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoFornitoreIndirizzo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoFornitoreTelefono = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoFornitoreEmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoFornitoreSitoWeb = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoFornitoreNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoContratto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoContrattoDescrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoContrattoTipo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoContrattoDataScadenza = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoContrattoTicketResidui = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoContrattoNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoChiamataSupportoEsternoPriorità = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoPrioritàDescrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoPrioritàMinutiResponse = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoPrioritàMinutiInizioLavorazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoPrioritàMinutiFix = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoCopertura = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoDescrizioneCopertura = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSupportoEsternoCoperturaGraficoPeriodi = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSoluzione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataTipoSoluzione1Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataTipoSoluzione2Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataTipoSoluzione3Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataTipoSoluzioneNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataValutazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataValutazioneValutazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataValutazioneOperatoreValutazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataValutazioneNoteValutazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataValutazioneGraficoValutazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSospensione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSospensioneDescrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataSospensioneNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataFlag = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataFlagFlag1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataFlagFlag1Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataFlagFlag1Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataFlagFlag2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataFlagFlag2Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataFlagFlag2Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataFlagFlag3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataFlagFlag3Descrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataFlagFlag3Note = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataServiziAccessori = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataServiziAccessoriIntestazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoChiamataServiziAccessoriTabella = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuPortaInPrimoPiano = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPortaInSecondoPiano = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.PictureBoxSfondo = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStripPagina.SuspendLayout()
        CType(Me.PictureBoxSfondo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonTappo
        '
        Me.ButtonTappo.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ButtonTappo, "ButtonTappo")
        Me.ButtonTappo.Name = "ButtonTappo"
        Me.ButtonTappo.UseVisualStyleBackColor = False
        '
        'HS
        '
        resources.ApplyResources(Me.HS, "HS")
        Me.HS.Name = "HS"
        '
        'VS
        '
        resources.ApplyResources(Me.VS, "VS")
        Me.VS.Name = "VS"
        '
        'PanelPagina
        '
        Me.PanelPagina.BackColor = System.Drawing.Color.White
        Me.PanelPagina.ContextMenuStrip = Me.ContextMenuStripPagina
        resources.ApplyResources(Me.PanelPagina, "PanelPagina")
        Me.PanelPagina.Name = "PanelPagina"
        '
        'ContextMenuStripPagina
        '
        Me.ContextMenuStripPagina.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoGlobale, Me.MenuElementoServizioEnterprise, Me.MenuElementoPostazione, Me.MenuElementoOggettoHardware, Me.MenuElementoChiamata, Me.ToolStripMenuItem1, Me.MenuElimina, Me.ToolStripMenuItem2, Me.MenuPortaInPrimoPiano, Me.MenuPortaInSecondoPiano, Me.ToolStripMenuItem3, Me.MenuProprietà})
        Me.ContextMenuStripPagina.Name = "ContextMenuStripPagina"
        resources.ApplyResources(Me.ContextMenuStripPagina, "ContextMenuStripPagina")
        '
        'MenuElementoGlobale
        '
        Me.MenuElementoGlobale.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoGlobaleImmagine, Me.MenuElementoGlobaleCasellaDiTesto, Me.MenuElementoGlobaleCasellaDiTestoRTF, Me.MenuElementoGlobaleDescrizioneOrganizzazione, Me.MenuElementoGlobaleCampiSpeciali})
        Me.MenuElementoGlobale.Name = "MenuElementoGlobale"
        resources.ApplyResources(Me.MenuElementoGlobale, "MenuElementoGlobale")
        '
        'MenuElementoGlobaleImmagine
        '
        Me.MenuElementoGlobaleImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE
        Me.MenuElementoGlobaleImmagine.Name = "MenuElementoGlobaleImmagine"
        resources.ApplyResources(Me.MenuElementoGlobaleImmagine, "MenuElementoGlobaleImmagine")
        '
        'MenuElementoGlobaleCasellaDiTesto
        '
        Me.MenuElementoGlobaleCasellaDiTesto.Image = My.Resources.Resources.ICONA_MENU_CASELLA_DI_TESTO
        Me.MenuElementoGlobaleCasellaDiTesto.Name = "MenuElementoGlobaleCasellaDiTesto"
        resources.ApplyResources(Me.MenuElementoGlobaleCasellaDiTesto, "MenuElementoGlobaleCasellaDiTesto")
        '
        'MenuElementoGlobaleCasellaDiTestoRTF
        '
        Me.MenuElementoGlobaleCasellaDiTestoRTF.Name = "MenuElementoGlobaleCasellaDiTestoRTF"
        resources.ApplyResources(Me.MenuElementoGlobaleCasellaDiTestoRTF, "MenuElementoGlobaleCasellaDiTestoRTF")
        '
        'MenuElementoGlobaleDescrizioneOrganizzazione
        '
        Me.MenuElementoGlobaleDescrizioneOrganizzazione.Image = My.Resources.Resources.ICONA_MENU_ORGANIZZAZIONE
        Me.MenuElementoGlobaleDescrizioneOrganizzazione.Name = "MenuElementoGlobaleDescrizioneOrganizzazione"
        resources.ApplyResources(Me.MenuElementoGlobaleDescrizioneOrganizzazione, "MenuElementoGlobaleDescrizioneOrganizzazione")
        '
        'MenuElementoGlobaleCampiSpeciali
        '
        Me.MenuElementoGlobaleCampiSpeciali.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoGlobaleCampiSpecialiNumeroPagina, Me.MenuElementoGlobaleCampiSpecialiDataCorrente})
        Me.MenuElementoGlobaleCampiSpeciali.Name = "MenuElementoGlobaleCampiSpeciali"
        resources.ApplyResources(Me.MenuElementoGlobaleCampiSpeciali, "MenuElementoGlobaleCampiSpeciali")
        '
        'MenuElementoGlobaleCampiSpecialiNumeroPagina
        '
        Me.MenuElementoGlobaleCampiSpecialiNumeroPagina.Name = "MenuElementoGlobaleCampiSpecialiNumeroPagina"
        resources.ApplyResources(Me.MenuElementoGlobaleCampiSpecialiNumeroPagina, "MenuElementoGlobaleCampiSpecialiNumeroPagina")
        '
        'MenuElementoGlobaleCampiSpecialiDataCorrente
        '
        Me.MenuElementoGlobaleCampiSpecialiDataCorrente.Name = "MenuElementoGlobaleCampiSpecialiDataCorrente"
        resources.ApplyResources(Me.MenuElementoGlobaleCampiSpecialiDataCorrente, "MenuElementoGlobaleCampiSpecialiDataCorrente")
        '
        'MenuElementoServizioEnterprise
        '
        Me.MenuElementoServizioEnterprise.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi, Me.MenuElementoServizioEnterpriseDescrizione, Me.MenuElementoServizioEnterpriseIconaServizioEnterprise, Me.MenuElementoServizioEnterpriseNote, Me.MenuElementoServizioEnterpriseCentriDiCosto, Me.MenuElementoServizioEnterpriseFlag, Me.MenuElementoServizioEnterpriseProprietario})
        Me.MenuElementoServizioEnterprise.Name = "MenuElementoServizioEnterprise"
        resources.ApplyResources(Me.MenuElementoServizioEnterprise, "MenuElementoServizioEnterprise")
        '
        'MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi
        '
        Me.MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi.Name = "MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi, "MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi")
        '
        'MenuElementoServizioEnterpriseDescrizione
        '
        Me.MenuElementoServizioEnterpriseDescrizione.Name = "MenuElementoServizioEnterpriseDescrizione"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseDescrizione, "MenuElementoServizioEnterpriseDescrizione")
        '
        'MenuElementoServizioEnterpriseIconaServizioEnterprise
        '
        Me.MenuElementoServizioEnterpriseIconaServizioEnterprise.Image = My.Resources.Resources.ICONA_MENU_SERVIZIO_ENTERPRISE
        Me.MenuElementoServizioEnterpriseIconaServizioEnterprise.Name = "MenuElementoServizioEnterpriseIconaServizioEnterprise"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseIconaServizioEnterprise, "MenuElementoServizioEnterpriseIconaServizioEnterprise")
        '
        'MenuElementoServizioEnterpriseNote
        '
        Me.MenuElementoServizioEnterpriseNote.Name = "MenuElementoServizioEnterpriseNote"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseNote, "MenuElementoServizioEnterpriseNote")
        '
        'MenuElementoServizioEnterpriseCentriDiCosto
        '
        Me.MenuElementoServizioEnterpriseCentriDiCosto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseCentriDiCostoPrimoLivello, Me.MenuElementoServizioEnterpriseCentriDiCostoSecondoLivello, Me.MenuElementoServizioEnterpriseCentriDiCostoTerzoLivello})
        Me.MenuElementoServizioEnterpriseCentriDiCosto.Name = "MenuElementoServizioEnterpriseCentriDiCosto"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseCentriDiCosto, "MenuElementoServizioEnterpriseCentriDiCosto")
        '
        'MenuElementoServizioEnterpriseCentriDiCostoPrimoLivello
        '
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseCentriDiCostoPrimoLivello, "MenuElementoServizioEnterpriseCentriDiCostoPrimoLivello")
        Me.MenuElementoServizioEnterpriseCentriDiCostoPrimoLivello.Name = "MenuElementoServizioEnterpriseCentriDiCostoPrimoLivello"
        '
        'MenuElementoServizioEnterpriseCentriDiCostoSecondoLivello
        '
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseCentriDiCostoSecondoLivello, "MenuElementoServizioEnterpriseCentriDiCostoSecondoLivello")
        Me.MenuElementoServizioEnterpriseCentriDiCostoSecondoLivello.Name = "MenuElementoServizioEnterpriseCentriDiCostoSecondoLivello"
        '
        'MenuElementoServizioEnterpriseCentriDiCostoTerzoLivello
        '
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseCentriDiCostoTerzoLivello, "MenuElementoServizioEnterpriseCentriDiCostoTerzoLivello")
        Me.MenuElementoServizioEnterpriseCentriDiCostoTerzoLivello.Name = "MenuElementoServizioEnterpriseCentriDiCostoTerzoLivello"
        '
        'MenuElementoServizioEnterpriseFlag
        '
        Me.MenuElementoServizioEnterpriseFlag.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseFlagFlag1, Me.MenuElementoServizioEnterpriseFlagFlag2, Me.MenuElementoServizioEnterpriseFlagFlag3})
        Me.MenuElementoServizioEnterpriseFlag.Name = "MenuElementoServizioEnterpriseFlag"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseFlag, "MenuElementoServizioEnterpriseFlag")
        '
        'MenuElementoServizioEnterpriseFlagFlag1
        '
        Me.MenuElementoServizioEnterpriseFlagFlag1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseFlagFlag1Descrizione, Me.MenuElementoServizioEnterpriseFlagFlag1Note})
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseFlagFlag1, "MenuElementoServizioEnterpriseFlagFlag1")
        Me.MenuElementoServizioEnterpriseFlagFlag1.Name = "MenuElementoServizioEnterpriseFlagFlag1"
        '
        'MenuElementoServizioEnterpriseFlagFlag1Descrizione
        '
        Me.MenuElementoServizioEnterpriseFlagFlag1Descrizione.Name = "MenuElementoServizioEnterpriseFlagFlag1Descrizione"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseFlagFlag1Descrizione, "MenuElementoServizioEnterpriseFlagFlag1Descrizione")
        '
        'MenuElementoServizioEnterpriseFlagFlag1Note
        '
        Me.MenuElementoServizioEnterpriseFlagFlag1Note.Name = "MenuElementoServizioEnterpriseFlagFlag1Note"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseFlagFlag1Note, "MenuElementoServizioEnterpriseFlagFlag1Note")
        '
        'MenuElementoServizioEnterpriseFlagFlag2
        '
        Me.MenuElementoServizioEnterpriseFlagFlag2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseFlagFlag2Descrizione, Me.MenuElementoServizioEnterpriseFlagFlag2Note})
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseFlagFlag2, "MenuElementoServizioEnterpriseFlagFlag2")
        Me.MenuElementoServizioEnterpriseFlagFlag2.Name = "MenuElementoServizioEnterpriseFlagFlag2"
        '
        'MenuElementoServizioEnterpriseFlagFlag2Descrizione
        '
        Me.MenuElementoServizioEnterpriseFlagFlag2Descrizione.Name = "MenuElementoServizioEnterpriseFlagFlag2Descrizione"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseFlagFlag2Descrizione, "MenuElementoServizioEnterpriseFlagFlag2Descrizione")
        '
        'MenuElementoServizioEnterpriseFlagFlag2Note
        '
        Me.MenuElementoServizioEnterpriseFlagFlag2Note.Name = "MenuElementoServizioEnterpriseFlagFlag2Note"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseFlagFlag2Note, "MenuElementoServizioEnterpriseFlagFlag2Note")
        '
        'MenuElementoServizioEnterpriseFlagFlag3
        '
        Me.MenuElementoServizioEnterpriseFlagFlag3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseFlagFlag3Descrizione, Me.MenuElementoServizioEnterpriseFlagFlag3Note})
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseFlagFlag3, "MenuElementoServizioEnterpriseFlagFlag3")
        Me.MenuElementoServizioEnterpriseFlagFlag3.Name = "MenuElementoServizioEnterpriseFlagFlag3"
        '
        'MenuElementoServizioEnterpriseFlagFlag3Descrizione
        '
        Me.MenuElementoServizioEnterpriseFlagFlag3Descrizione.Name = "MenuElementoServizioEnterpriseFlagFlag3Descrizione"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseFlagFlag3Descrizione, "MenuElementoServizioEnterpriseFlagFlag3Descrizione")
        '
        'MenuElementoServizioEnterpriseFlagFlag3Note
        '
        Me.MenuElementoServizioEnterpriseFlagFlag3Note.Name = "MenuElementoServizioEnterpriseFlagFlag3Note"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseFlagFlag3Note, "MenuElementoServizioEnterpriseFlagFlag3Note")
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
    End Sub

End Class

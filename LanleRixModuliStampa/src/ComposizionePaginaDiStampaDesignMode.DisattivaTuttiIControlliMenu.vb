' Provides, in this part of the user control, a routine that hides a fixed list of the control's
' menu entries by setting each entry's Visible property to False, one statement per entry. The
' list is grouped by name prefix: MenuElementoGlobale, MenuElementoServizioEnterprise,
' MenuElementoPostazione, MenuElementoOggettoHardware and MenuElementoChiamata. Within each group,
' a parent entry is hidden just before its sub-entries. The routine takes no input and reads no
' state, so it can be called whenever the menu must be brought back to an empty state, and calling
' it a second time changes nothing. Code that later shows entries must set each wanted parent and
' child back to True itself, because they are hidden one by one here.
Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

#Region "UTILITY - Funzioni di Utilità"

    ''' <summary>
    ''' Disattiva tutti i Controlli, rendendoli invisibili
    ''' </summary>
    ''' All'occorrenza quando si ripulisce un contesto
    Public Sub DisattivaTuttiIControlliMenu()
        ' Starts with the MenuElementoGlobale group: the parent entry first, then its direct
        ' sub-entries, then the nested CampiSpeciali entries. Each assignment acts on one entry
        ' only, so order matters only if an exception interrupts the sequence. Nothing here
        ' catches errors, so in that case every statement from the failing one onward is skipped
        ' and those entries keep their previous visibility.
        Me.MenuElementoGlobale.Visible = False
        Me.MenuElementoGlobaleImmagine.Visible = False
        Me.MenuElementoGlobaleCasellaDiTesto.Visible = False
        Me.MenuElementoGlobaleCasellaDiTestoRTF.Visible = False
        Me.MenuElementoGlobaleDescrizioneOrganizzazione.Visible = False
        ' CampiSpeciali is hidden together with its two sub-entries below it. Hiding only the
        ' parent would leave the children's own Visible setting untouched, and code that later
        ' re-shows the parent would bring them back with it. Setting each child explicitly leaves
        ' the whole branch in a known state.
        Me.MenuElementoGlobaleCampiSpeciali.Visible = False
        Me.MenuElementoGlobaleCampiSpecialiNumeroPagina.Visible = False
        Me.MenuElementoGlobaleCampiSpecialiDataCorrente.Visible = False
        ' Opens the MenuElementoServizioEnterprise block, which follows the pattern shared by the
        ' other blocks: a parent, its leaf entries, then nested groups. Every member referenced
        ' here must already hold an object. A member that is still Nothing raises a
        ' NullReferenceException on its line and stops the method before the rest of the list is
        ' reached.
        Me.MenuElementoServizioEnterprise.Visible = False
        Me.MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi.Visible = False
        Me.MenuElementoServizioEnterpriseDescrizione.Visible = False
        Me.MenuElementoServizioEnterpriseIconaServizioEnterprise.Visible = False
        Me.MenuElementoServizioEnterpriseNote.Visible = False
        ' The three level entries of CentriDiCosto are hidden one by one after their parent. The
        ' same four-line shape recurs under Proprietario, Postazione, Manager, OggettoHardware,
        ' the OggettoHardware Proprietario and ContattoChiamata, so a change to how cost-centre
        ' entries are listed has to be repeated in each copy in this method.
        Me.MenuElementoServizioEnterpriseCentriDiCosto.Visible = False
        Me.MenuElementoServizioEnterpriseCentriDiCostoPrimoLivello.Visible = False
        Me.MenuElementoServizioEnterpriseCentriDiCostoSecondoLivello.Visible = False
        Me.MenuElementoServizioEnterpriseCentriDiCostoTerzoLivello.Visible = False
        ' Directly under MenuElementoServizioEnterprise only a Flag1 branch is listed, whereas the
        ' Proprietario branch below lists Flag1 to Flag3. Each list hides exactly the members it
        ' names, so a further flag entry added to the control would stay visible until a matching
        ' line is added here.
        Me.MenuElementoServizioEnterpriseFlag.Visible = False
        Me.MenuElementoServizioEnterpriseFlagFlag1.Visible = False
        Me.MenuElementoServizioEnterpriseFlagFlag1Descrizione.Visible = False
        Me.MenuElementoServizioEnterpriseFlagFlag1Note.Visible = False
        ' Proprietario is a nested branch inside the ServizioEnterprise block. It hides the parent
        ' first, then its descriptive, telephone and e-mail entries, followed by its own Flag,
        ' CentriDiCosto and Posizione sub-branches. All of them share the
        ' MenuElementoServizioEnterpriseProprietario prefix, which tells them apart from the
        ' similarly named entries under Postazione, OggettoHardware and Chiamata.
        Me.MenuElementoServizioEnterpriseProprietario.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioDescrizione.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioTipo.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioIcona.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioUtenteAssociato.Visible = False
        ' Six telephone entries are hidden in a row here. The same run of Telefono, Telefono2,
        ' TelefonoMobile, TelefonoFax, TelefonoAbitazione and TelefonoAbitazione2 appears again in
        ' the Postazione, Manager, OggettoHardware Proprietario and ContattoChiamata branches.
        Me.MenuElementoServizioEnterpriseProprietarioTelefono.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioTelefono2.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioTelefonoMobile.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioTelefonoFax.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione2.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioeMail.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioDipartimento.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioNote.Visible = False
        ' This Flag sub-branch has three flags, each with a Descrizione and a Note leaf, giving
        ' ten statements: the parent plus three times three. The same ten-line shape repeats for
        ' the Manager, Postazione, OggettoHardware, OggettoHardware Proprietario, ContattoChiamata
        ' and Chiamata flags.
        Me.MenuElementoServizioEnterpriseProprietarioFlag.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1Note.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2Note.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3Note.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCosto.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoPrimoLivello.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoSecondoLivello.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoTerzoLivello.Visible = False
        ' Posizione is followed by five leaves (Area, Sito, Building, Piano, Room), so each
        ' position branch takes six statements. This one closes the ServizioEnterprise block, and
        ' the next statement starts a different top-level prefix.
        Me.MenuElementoServizioEnterpriseProprietarioPosizione.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneArea.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneSito.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneBuilding.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioPosizionePiano.Visible = False
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneRoom.Visible = False
        ' Begins the MenuElementoPostazione block. Here the Manager branch sits in the middle of
        ' the Postazione leaves, so Dipartimento, MatricolaAziendale and the later Postazione
        ' entries come after the Manager run. That order does not affect the result, since each
        ' statement acts on a single entry.
        Me.MenuElementoPostazione.Visible = False
        Me.MenuElementoPostazioneDescrizione.Visible = False
        Me.MenuElementoPostazioneImmagine.Visible = False
        Me.MenuElementoPostazioneTipo.Visible = False
        Me.MenuElementoPostazioneIcona.Visible = False
        Me.MenuElementoPostazioneUtenteAssociato.Visible = False
        Me.MenuElementoPostazioneTelefono.Visible = False
        Me.MenuElementoPostazioneTelefono2.Visible = False
        Me.MenuElementoPostazioneTelefonoMobile.Visible = False
        Me.MenuElementoPostazioneTelefonoFax.Visible = False
        Me.MenuElementoPostazioneTelefonoAbitazione.Visible = False
        Me.MenuElementoPostazioneTelefonoAbitazione2.Visible = False
        Me.MenuElementoPostazioneEMail.Visible = False
        ' ToolStripMenuItemInizioManager does not follow the MenuElemento naming used elsewhere.
        ' It is hidden immediately before the Manager entries, and ToolStripMenuItemFineManager is
        ' hidden just after them, so the two bracket the Manager run in this list. Renaming or
        ' removing either member means editing its statement here, or the method no longer
        ' compiles.
        Me.ToolStripMenuItemInizioManager.Visible = False
        ' The Manager branch repeats the Postazione leaves (descriptive, telephone, e-mail,
        ' Dipartimento, MatricolaAziendale, Note, ListaOggetti) under its own prefix. It then adds
        ' its own Flag, CentriDiCosto and Posizione sub-branches, each hidden parent first.
        Me.MenuElementoPostazioneManager.Visible = False
        Me.MenuElementoPostazioneManagerDescrizione.Visible = False
        Me.MenuElementoPostazioneManagerImmagine.Visible = False
        Me.MenuElementoPostazioneManagerTipo.Visible = False
        Me.MenuElementoPostazioneManagerIcona.Visible = False
        Me.MenuElementoPostazioneManagerUtenteAssociato.Visible = False
        Me.MenuElementoPostazioneManagerTelefono.Visible = False
        Me.MenuElementoPostazioneManagerTelefono2.Visible = False
        Me.MenuElementoPostazioneManagerTelefonoMobile.Visible = False
        Me.MenuElementoPostazioneManagerTelefonoFax.Visible = False
        Me.MenuElementoPostazioneManagerTelefonoAbitazione.Visible = False
        Me.MenuElementoPostazioneManagerTelefonoAbitazione2.Visible = False
        Me.MenuElementoPostazioneManagerEMail.Visible = False
        Me.MenuElementoPostazioneManagerDipartimento.Visible = False
        Me.MenuElementoPostazioneManagerMatricolaAziendale.Visible = False
        Me.MenuElementoPostazioneManagerNote.Visible = False
        Me.MenuElementoPostazioneManagerListaOggetti.Visible = False
        Me.MenuElementoPostazioneManagerFlag.Visible = False
        Me.MenuElementoPostazioneManagerFlagFlag1.Visible = False
        Me.MenuElementoPostazioneManagerFlagFlag1Descrizione.Visible = False
        Me.MenuElementoPostazioneManagerFlagFlag1Note.Visible = False
        Me.MenuElementoPostazioneManagerFlagFlag2.Visible = False
        Me.MenuElementoPostazioneManagerFlagFlag2Descrizione.Visible = False
        Me.MenuElementoPostazioneManagerFlagFlag2Note.Visible = False
        Me.MenuElementoPostazioneManagerFlagFlag3.Visible = False
        Me.MenuElementoPostazioneManagerFlagFlag3Descrizione.Visible = False
        Me.MenuElementoPostazioneManagerFlagFlag3Note.Visible = False
        Me.MenuElementoPostazioneManagerCentriDiCosto.Visible = False
        Me.MenuElementoPostazioneManagerCentriDiCostoPrimoLivello.Visible = False
        Me.MenuElementoPostazioneManagerCentriDiCostoSecondoLivello.Visible = False
        Me.MenuElementoPostazioneManagerCentriDiCostoTerzoLivello.Visible = False
        Me.MenuElementoPostazioneManagerPosizione.Visible = False
        Me.MenuElementoPostazioneManagerPosizioneArea.Visible = False
        Me.MenuElementoPostazioneManagerPosizioneSito.Visible = False
        Me.MenuElementoPostazioneManagerPosizioneBuilding.Visible = False
        Me.MenuElementoPostazioneManagerPosizionePiano.Visible = False
        Me.MenuElementoPostazioneManagerPosizioneRoom.Visible = False
        ' These two entries carry the plain Postazione prefix, not the Manager one, even though
        ' they are listed after the Manager sub-branch and before ToolStripMenuItemFineManager.
        Me.MenuElementoPostazioneDipartimento.Visible = False
        Me.MenuElementoPostazioneMatricolaAziendale.Visible = False
        Me.ToolStripMenuItemFineManager.Visible = False
        ' Resumes the remaining Postazione entries after the Manager bracket: Note and
        ' ListaOggetti, then the Flag, CentriDiCosto and Posizione sub-branches that close the
        ' Postazione block.
        Me.MenuElementoPostazioneNote.Visible = False
        Me.MenuElementoPostazioneListaOggetti.Visible = False
        Me.MenuElementoPostazioneFlag.Visible = False
        Me.MenuElementoPostazioneFlagFlag1.Visible = False
        Me.MenuElementoPostazioneFlagFlag1Descrizione.Visible = False
        Me.MenuElementoPostazioneFlagFlag1Note.Visible = False
        Me.MenuElementoPostazioneFlagFlag2.Visible = False
        Me.MenuElementoPostazioneFlagFlag2Descrizione.Visible = False
        Me.MenuElementoPostazioneFlagFlag2Note.Visible = False
        Me.MenuElementoPostazioneFlagFlag3.Visible = False
        Me.MenuElementoPostazioneFlagFlag3Descrizione.Visible = False
        Me.MenuElementoPostazioneFlagFlag3Note.Visible = False
        Me.MenuElementoPostazioneCentriDiCosto.Visible = False
        Me.MenuElementoPostazioneCentriDiCostoPrimoLivello.Visible = False
        Me.MenuElementoPostazioneCentriDiCostoSecondoLivello.Visible = False
        Me.MenuElementoPostazioneCentriDiCostoTerzoLivello.Visible = False
        Me.MenuElementoPostazionePosizione.Visible = False
        Me.MenuElementoPostazionePosizioneArea.Visible = False
        Me.MenuElementoPostazionePosizioneSito.Visible = False
        Me.MenuElementoPostazionePosizioneBuilding.Visible = False
        Me.MenuElementoPostazionePosizionePiano.Visible = False
        Me.MenuElementoPostazionePosizioneRoom.Visible = False
        ' Opens the MenuElementoOggettoHardware block. After the object's own leaves come the
        ' Assistenza, Contabilità, CentriDiCosto, Proprietario, Modello, Rete, Fonia, Software,
        ' Hardware and Flag sub-branches, in that order. Member names with accented letters, such
        ' as Contabilità and VelocitàCPU, are valid Visual Basic identifiers and must be written
        ' exactly as declared.
        Me.MenuElementoOggettoHardware.Visible = False
        Me.MenuElementoOggettoHardwareDescrizione.Visible = False
        Me.MenuElementoOggettoHardwareDescrizioneEstesa.Visible = False
        Me.MenuElementoOggettoHardwareQRCode.Visible = False
        Me.MenuElementoOggettoHardwareNote.Visible = False
        ' The Assistenza sub-branch hides its parent and then seven leaves, each handled
        ' separately even though they share the parent, for the same reason given for the
        ' CampiSpeciali group.
        Me.MenuElementoOggettoHardwareAssistenza.Visible = False
        Me.MenuElementoOggettoHardwareAssistenzaDecorrenzaGaranzia.Visible = False
        Me.MenuElementoOggettoHardwareAssistenzaMesiGaranzia.Visible = False
        Me.MenuElementoOggettoHardwareAssistenzaScadenzaGaranzia.Visible = False
        Me.MenuElementoOggettoHardwareAssistenzaSerialNumber.Visible = False
        Me.MenuElementoOggettoHardwareAssistenzaSerialNumber2.Visible = False
        Me.MenuElementoOggettoHardwareAssistenzaMatricola.Visible = False
        Me.MenuElementoOggettoHardwareAssistenzaUUID.Visible = False
        ' Contabilità contains a nested FornitoreAcquisto branch, so this run goes three levels
        ' deep: Contabilità, then FornitoreAcquisto, then its six leaves. The nesting shows only
        ' in the member names; the statements themselves are flat and run in the order written.
        Me.MenuElementoOggettoHardwareContabilità.Visible = False
        Me.MenuElementoOggettoHardwareContabilitàDataDocumento.Visible = False
        Me.MenuElementoOggettoHardwareContabilitàCodiceDocumento.Visible = False
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquisto.Visible = False
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione.Visible = False
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo.Visible = False
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono.Visible = False
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoEmail.Visible = False
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb.Visible = False
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote.Visible = False
        Me.MenuElementoOggettoHardwareCentriDiCosto.Visible = False
        Me.MenuElementoOggettoHardwareCentriDiCostoPrimoLivello.Visible = False
        Me.MenuElementoOggettoHardwareCentriDiCostoSecondoLivello.Visible = False
        Me.MenuElementoOggettoHardwareCentriDiCostoTerzoLivello.Visible = False
        ' This Proprietario branch sits under OggettoHardware and repeats the contact layout seen
        ' under ServizioEnterprise. It also has Immagine and MatricolaAziendale leaves, which the
        ' ServizioEnterprise Proprietario list does not name.
        Me.MenuElementoOggettoHardwareProprietario.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioDescrizione.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioImmagine.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioTipo.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioIcona.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioUtenteAssociato.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioTelefono.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioTelefono2.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioTelefonoMobile.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioTelefonoFax.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioTelefonoAbitazione.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioTelefonoAbitazione2.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioEMail.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioDipartimento.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioMatricolaAziendale.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioNote.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioFlag.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag1.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag1Note.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag2.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag2Note.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag3.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag3Note.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCosto.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoPrimoLivello.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoSecondoLivello.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoTerzoLivello.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioPosizione.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioPosizioneArea.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioPosizioneSito.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioPosizioneBuilding.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioPosizionePiano.Visible = False
        Me.MenuElementoOggettoHardwareProprietarioPosizioneRoom.Visible = False
        ' Modello holds a nested ModelloHardware entry whose three leaves are hidden after it. The
        ' word Modello repeats inside some member names, and these names are used exactly as
        ' declared.
        Me.MenuElementoOggettoHardwareModello.Visible = False
        Me.MenuElementoOggettoHardwareModelloImmagineOggetto.Visible = False
        Me.MenuElementoOggettoHardwareModelloTipoHardware.Visible = False
        Me.MenuElementoOggettoHardwareModelloProduttoreHardware.Visible = False
        Me.MenuElementoOggettoHardwareModelloModelloHardware.Visible = False
        Me.MenuElementoOggettoHardwareModelloModelloHardwareModello.Visible = False
        Me.MenuElementoOggettoHardwareModelloModelloHardwarePartNumber.Visible = False
        Me.MenuElementoOggettoHardwareModelloModelloHardwareNote.Visible = False
        ' Rete, and Fonia after it, are two short sibling branches with five leaves each, hidden
        ' parent first like the rest.
        Me.MenuElementoOggettoHardwareRete.Visible = False
        Me.MenuElementoOggettoHardwareReteNomeDominio.Visible = False
        Me.MenuElementoOggettoHardwareReteNomeNetBIOS.Visible = False
        Me.MenuElementoOggettoHardwareReteIndirizzoMAC.Visible = False
        Me.MenuElementoOggettoHardwareReteIndirizzoIPv4.Visible = False
        Me.MenuElementoOggettoHardwareReteIndirizzoIPv6.Visible = False
        Me.MenuElementoOggettoHardwareFonia.Visible = False
        Me.MenuElementoOggettoHardwareFoniaIMEI.Visible = False
        Me.MenuElementoOggettoHardwareFoniaIMEI2.Visible = False
        Me.MenuElementoOggettoHardwareFoniaPIN.Visible = False
        Me.MenuElementoOggettoHardwareFoniaPUK.Visible = False
        Me.MenuElementoOggettoHardwareFoniaMSISDN.Visible = False
        ' In the Software branch, Applicazioni has two leaves, UnaColonna and DueColonne, hidden
        ' right after their parent. The Hardware branch below has the same pair under Componenti.
        Me.MenuElementoOggettoHardwareSoftware.Visible = False
        Me.MenuElementoOggettoHardwareSoftwareSistemaOperativo.Visible = False
        Me.MenuElementoOggettoHardwareSoftwareVersione.Visible = False
        Me.MenuElementoOggettoHardwareSoftwareServicePack.Visible = False
        Me.MenuElementoOggettoHardwareSoftwareLingua.Visible = False
        Me.MenuElementoOggettoHardwareSoftwareApplicazioni.Visible = False
        Me.MenuElementoOggettoHardwareSoftwareApplicazioniUnaColonna.Visible = False
        Me.MenuElementoOggettoHardwareSoftwareApplicazioniDueColonne.Visible = False
        ' The Hardware branch nests Processore with five leaves and Componenti with two. The inner
        ' parent of each is hidden before its leaves, keeping the parent-then-children order used
        ' throughout the method.
        Me.MenuElementoOggettoHardwareHardware.Visible = False
        Me.MenuElementoOggettoHardwareHardwareVersioneBIOS.Visible = False
        Me.MenuElementoOggettoHardwareHardwareDataBIOS.Visible = False
        Me.MenuElementoOggettoHardwareHardwareMemoriaRAM.Visible = False
        Me.MenuElementoOggettoHardwareHardwareProcessore.Visible = False
        Me.MenuElementoOggettoHardwareHardwareProcessoreModelloCPU.Visible = False
        Me.MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU.Visible = False
        Me.MenuElementoOggettoHardwareHardwareProcessoreNumeroCore.Visible = False
        Me.MenuElementoOggettoHardwareHardwareProcessoreNumeroVCPU.Visible = False
        Me.MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU.Visible = False
        Me.MenuElementoOggettoHardwareHardwareComponenti.Visible = False
        Me.MenuElementoOggettoHardwareHardwareComponentiUnaColonna.Visible = False
        Me.MenuElementoOggettoHardwareHardwareComponentiDueColonne.Visible = False
        ' The OggettoHardware Flag sub-branch closes this block with the same ten-statement flag
        ' shape as the other branches.
        Me.MenuElementoOggettoHardwareFlag.Visible = False
        Me.MenuElementoOggettoHardwareFlagFlag1.Visible = False
        Me.MenuElementoOggettoHardwareFlagFlag1Descrizione.Visible = False
        Me.MenuElementoOggettoHardwareFlagFlag1Note.Visible = False
        Me.MenuElementoOggettoHardwareFlagFlag2.Visible = False
        Me.MenuElementoOggettoHardwareFlagFlag2Descrizione.Visible = False
        Me.MenuElementoOggettoHardwareFlagFlag2Note.Visible = False
        Me.MenuElementoOggettoHardwareFlagFlag3.Visible = False
        Me.MenuElementoOggettoHardwareFlagFlag3Descrizione.Visible = False
        Me.MenuElementoOggettoHardwareFlagFlag3Note.Visible = False
        ' Opens the MenuElementoChiamata block, the longest in the method and the last top-level
        ' prefix in the list. Its sub-branches come in this order: StatoChiamata, Identificazione,
        ' Oggetto, QRCode, Date, ContattoChiamata, ContattoAlternativo, TipoProblema,
        ' SupportoInterno, SupportoEsterno, Soluzione, Valutazione, Sospensione, Flag and
        ' ServiziAccessori.
        Me.MenuElementoChiamata.Visible = False
        Me.MenuElementoChiamataStatoChiamata.Visible = False
        ' Identificazione nests a TipoChiamata sub-branch with three leaves between CodiceCompleto
        ' and AnnoRiferimento, so the nesting depth changes from one statement to the next. The
        ' parent-then-children order still holds within each branch.
        Me.MenuElementoChiamataIdentificazione.Visible = False
        Me.MenuElementoChiamataIdentificazioneCodiceCompleto.Visible = False
        Me.MenuElementoChiamataIdentificazioneTipoChiamata.Visible = False
        Me.MenuElementoChiamataIdentificazioneTipoChiamataCodiceTipoChiamata.Visible = False
        Me.MenuElementoChiamataIdentificazioneTipoChiamataDescrizioneTipoChiamata.Visible = False
        Me.MenuElementoChiamataIdentificazioneTipoChiamataTipoIcona.Visible = False
        Me.MenuElementoChiamataIdentificazioneAnnoRiferimento.Visible = False
        Me.MenuElementoChiamataIdentificazioneNumeroChiamata.Visible = False
        Me.MenuElementoChiamataOggetto.Visible = False
        Me.MenuElementoChiamataOggettoIcona.Visible = False
        Me.MenuElementoChiamataOggettoTipo.Visible = False
        Me.MenuElementoChiamataOggettoDescrizione.Visible = False
        Me.MenuElementoChiamataQRCode.Visible = False
        ' Under Date, Apertura and Sospensione are single entries with no leaves listed.
        ' Assegnazione and Lavorazione hide four leaves each and Chiusura three, and each of those
        ' three groups ends with a leaf whose name ends in Stato. Valutazione has one leaf.
        Me.MenuElementoChiamataDate.Visible = False
        Me.MenuElementoChiamataDateApertura.Visible = False
        Me.MenuElementoChiamataDateAssegnazione.Visible = False
        Me.MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazione.Visible = False
        Me.MenuElementoChiamataDateAssegnazioneDataAssegnazioneCorrente.Visible = False
        Me.MenuElementoChiamataDateAssegnazioneDataLimitePrimaAssegnazione.Visible = False
        Me.MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazioneStato.Visible = False
        Me.MenuElementoChiamataDateLavorazione.Visible = False
        Me.MenuElementoChiamataDateLavorazioneDataPrimaLavorazione.Visible = False
        Me.MenuElementoChiamataDateLavorazioneDataLavorazioneCorrente.Visible = False
        Me.MenuElementoChiamataDateLavorazioneDataLimitePrimaLavorazione.Visible = False
        Me.MenuElementoChiamataDateLavorazioneDataPrimaLavorazioneStato.Visible = False
        Me.MenuElementoChiamataDateSospensione.Visible = False
        Me.MenuElementoChiamataDateChiusura.Visible = False
        Me.MenuElementoChiamataDateChiusuraDataChiusura.Visible = False
        Me.MenuElementoChiamataDateChiusuraDataLimiteChiusura.Visible = False
        Me.MenuElementoChiamataDateChiusuraDataChiusuraStato.Visible = False
        Me.MenuElementoChiamataDateValutazione.Visible = False
        Me.MenuElementoChiamataDateValutazioneDataValutazione.Visible = False
        ' ContattoChiamata repeats the full contact layout, including Immagine, MatricolaAziendale
        ' and ListaOggetti, followed by its Flag, CentriDiCosto and Posizione sub-branches. It is
        ' the last branch in the method with that full layout.
        Me.MenuElementoChiamataContattoChiamata.Visible = False
        Me.MenuElementoChiamataContattoChiamataDescrizione.Visible = False
        Me.MenuElementoChiamataContattoChiamataImmagine.Visible = False
        Me.MenuElementoChiamataContattoChiamataTipo.Visible = False
        Me.MenuElementoChiamataContattoChiamataIcona.Visible = False
        Me.MenuElementoChiamataContattoChiamataUtenteAssociato.Visible = False
        Me.MenuElementoChiamataContattoChiamataTelefono.Visible = False
        Me.MenuElementoChiamataContattoChiamataTelefono2.Visible = False
        Me.MenuElementoChiamataContattoChiamataTelefonoMobile.Visible = False
        Me.MenuElementoChiamataContattoChiamataTelefonoFax.Visible = False
        Me.MenuElementoChiamataContattoChiamataTelefonoAbitazione.Visible = False
        Me.MenuElementoChiamataContattoChiamataTelefonoAbitazione2.Visible = False
        Me.MenuElementoChiamataContattoChiamataeMail.Visible = False
        Me.MenuElementoChiamataContattoChiamataDipartimento.Visible = False
        Me.MenuElementoChiamataContattoChiamataMatricolaAziendale.Visible = False
        Me.MenuElementoChiamataContattoChiamataNote.Visible = False
        Me.MenuElementoChiamataContattoChiamataListaOggetti.Visible = False
        Me.MenuElementoChiamataContattoChiamataFlag.Visible = False
        Me.MenuElementoChiamataContattoChiamataFlagFlag1.Visible = False
        Me.MenuElementoChiamataContattoChiamataFlagFlag1Descrizione.Visible = False
        Me.MenuElementoChiamataContattoChiamataFlagFlag1Note.Visible = False
        Me.MenuElementoChiamataContattoChiamataFlagFlag2.Visible = False
        Me.MenuElementoChiamataContattoChiamataFlagFlag2Descrizione.Visible = False
        Me.MenuElementoChiamataContattoChiamataFlagFlag2Note.Visible = False
        Me.MenuElementoChiamataContattoChiamataFlagFlag3.Visible = False
        Me.MenuElementoChiamataContattoChiamataFlagFlag3Descrizione.Visible = False
        Me.MenuElementoChiamataContattoChiamataFlagFlag3Note.Visible = False
        Me.MenuElementoChiamataContattoChiamataCentriDiCosto.Visible = False
        Me.MenuElementoChiamataContattoChiamataCentriDiCostoPrimoLivello.Visible = False
        Me.MenuElementoChiamataContattoChiamataCentriDiCostoSecondoLivello.Visible = False
        Me.MenuElementoChiamataContattoChiamataCentriDiCostoTerzoLivello.Visible = False
        Me.MenuElementoChiamataContattoChiamataPosizione.Visible = False
        Me.MenuElementoChiamataContattoChiamataPosizioneArea.Visible = False
        Me.MenuElementoChiamataContattoChiamataPosizioneSito.Visible = False
        Me.MenuElementoChiamataContattoChiamataPosizioneBuilding.Visible = False
        Me.MenuElementoChiamataContattoChiamataPosizionePiano.Visible = False
        Me.MenuElementoChiamataContattoChiamataPosizioneRoom.Visible = False
        ' ContattoAlternativo is a shorter branch with five leaves and no telephone variants,
        ' flags, cost centres or position entries.
        Me.MenuElementoChiamataContattoAlternativo.Visible = False
        Me.MenuElementoChiamataContattoAlternativoDescrizione.Visible = False
        Me.MenuElementoChiamataContattoAlternativoTelefono.Visible = False
        Me.MenuElementoChiamataContattoAlternativoEmail.Visible = False
        Me.MenuElementoChiamataContattoAlternativoIndirizzo.Visible = False
        Me.MenuElementoChiamataContattoAlternativoNote.Visible = False
        ' Under TipoProblema, the three numbered Descrizione leaves come before Titolo and Note.
        ' The number sits between TipoProblema and Descrizione in these member names, while in the
        ' Flag branches it follows the word Flag.
        Me.MenuElementoChiamataTipoProblema.Visible = False
        Me.MenuElementoChiamataTipoProblema1Descrizione.Visible = False
        Me.MenuElementoChiamataTipoProblema2Descrizione.Visible = False
        Me.MenuElementoChiamataTipoProblema3Descrizione.Visible = False
        Me.MenuElementoChiamataTipoProblemaTitolo.Visible = False
        Me.MenuElementoChiamataTipoProblemaNote.Visible = False
        ' SupportoInterno hides its parent and then ten leaves with no further nesting. Several of
        ' them combine a phase name (Apertura, Assegnazione, Sospensione, Chiusura) with an
        ' operator field in their member names.
        Me.MenuElementoChiamataSupportoInterno.Visible = False
        Me.MenuElementoChiamataSupportoInternoTipoGruppoSupporto1.Visible = False
        Me.MenuElementoChiamataSupportoInternoTipoGruppoSupporto2.Visible = False
        Me.MenuElementoChiamataSupportoInternoGruppoSupporto.Visible = False
        Me.MenuElementoChiamataSupportoInternoAperturaLoginOperatoreApertura.Visible = False
        Me.MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnato.Visible = False
        Me.MenuElementoChiamataSupportoInternoAssegnazioneDescrizioneOperatoreAssegnato.Visible = False
        Me.MenuElementoChiamataSupportoInternoAssegnazioneImmagineOperatoreAssegnato.Visible = False
        Me.MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnazione.Visible = False
        Me.MenuElementoChiamataSupportoInternoSospensioneLoginOperatoreSospensione.Visible = False
        Me.MenuElementoChiamataSupportoInternoChiusuraLoginOperatoreChiusura.Visible = False
        ' SupportoEsterno hides Fornitore, then Contratto and Priorità with four leaves each, then
        ' Copertura followed by DescrizioneCopertura and CoperturaGraficoPeriodi.
        Me.MenuElementoChiamataSupportoEsterno.Visible = False
        Me.MenuElementoChiamataSupportoEsternoFornitore.Visible = False
        Me.MenuElementoChiamataSupportoEsternoContratto.Visible = False
        Me.MenuElementoChiamataSupportoEsternoContrattoTipo.Visible = False
        Me.MenuElementoChiamataSupportoEsternoContrattoDataScadenza.Visible = False
        Me.MenuElementoChiamataSupportoEsternoContrattoTicketResidui.Visible = False
        Me.MenuElementoChiamataSupportoEsternoContrattoNote.Visible = False
        Me.MenuElementoChiamataSupportoEsternoPriorità.Visible = False
        Me.MenuElementoChiamataSupportoEsternoPrioritàDescrizione.Visible = False
        Me.MenuElementoChiamataSupportoEsternoPrioritàMinutiResponse.Visible = False
        Me.MenuElementoChiamataSupportoEsternoPrioritàMinutiInizioLavorazione.Visible = False
        Me.MenuElementoChiamataSupportoEsternoPrioritàMinutiFix.Visible = False
        Me.MenuElementoChiamataSupportoEsternoCopertura.Visible = False
        Me.MenuElementoChiamataSupportoEsternoDescrizioneCopertura.Visible = False
        Me.MenuElementoChiamataSupportoEsternoCoperturaGraficoPeriodi.Visible = False
        ' Soluzione is followed by entries named with TipoSoluzione rather than Soluzione; they
        ' come right after it and are hidden the same way.
        Me.MenuElementoChiamataSoluzione.Visible = False
        Me.MenuElementoChiamataTipoSoluzione1Descrizione.Visible = False
        Me.MenuElementoChiamataTipoSoluzione2Descrizione.Visible = False
        Me.MenuElementoChiamataTipoSoluzione3Descrizione.Visible = False
        Me.MenuElementoChiamataTipoSoluzioneNote.Visible = False
        ' Valutazione is a separate member from MenuElementoChiamataDateValutazione above, so both
        ' need their own statement. It has four leaves, and Sospensione after it has two.
        Me.MenuElementoChiamataValutazione.Visible = False
        Me.MenuElementoChiamataValutazioneValutazione.Visible = False
        Me.MenuElementoChiamataValutazioneOperatoreValutazione.Visible = False
        Me.MenuElementoChiamataValutazioneNoteValutazione.Visible = False
        Me.MenuElementoChiamataValutazioneGraficoValutazione.Visible = False
        Me.MenuElementoChiamataSospensione.Visible = False
        Me.MenuElementoChiamataSospensioneDescrizione.Visible = False
        Me.MenuElementoChiamataSospensioneNote.Visible = False
        ' The Chiamata Flag sub-branch uses the same ten-statement flag shape as the earlier
        ' blocks.
        Me.MenuElementoChiamataFlag.Visible = False
        Me.MenuElementoChiamataFlagFlag1.Visible = False
        Me.MenuElementoChiamataFlagFlag1Descrizione.Visible = False
        Me.MenuElementoChiamataFlagFlag1Note.Visible = False
        Me.MenuElementoChiamataFlagFlag2.Visible = False
        Me.MenuElementoChiamataFlagFlag2Descrizione.Visible = False
        Me.MenuElementoChiamataFlagFlag2Note.Visible = False
        Me.MenuElementoChiamataFlagFlag3.Visible = False
        Me.MenuElementoChiamataFlagFlag3Descrizione.Visible = False
        Me.MenuElementoChiamataFlagFlag3Note.Visible = False
        ' ServiziAccessori is the last branch in the list. Once its three statements run, the
        ' method returns with each entry it names hidden. A menu entry added to the control later
        ' stays visible after this call until its own statement is appended here.
        Me.MenuElementoChiamataServiziAccessori.Visible = False
        Me.MenuElementoChiamataServiziAccessoriIntestazione.Visible = False
        Me.MenuElementoChiamataServiziAccessoriTabella.Visible = False
    End Sub

#End Region

End Class

' Shows groups of menu items in the print-page design control, in cumulative tiers.
' AttivaControlliMenu250 switches on the base set of Globale, Postazione, OggettoHardware and
' Chiamata entries. AttivaControlliMenu300, 301, 302 and 350 each first call the tier just below
' them and then switch on further items, so one call gives the union of its own items and those of
' every lower tier, applied from the bottom up. AttivaControlliMenu350 is the only place that
' assigns False, hiding the MAC, IPv4 and IPv6 entries after the lower tiers have shown them.
' Items that no tier touches keep whatever visibility they had before the call.
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.ModuliComuni.ModuliComuni.DimensionamentoStampa
Imports LanleRix.ModuliStampa.ComposizionePaginaDiStampa
Imports System.Drawing.Imaging
Imports LanleRix.IconeHardware.GestoreIconeHardware
Imports LanleRix.ModuliComuni
Imports System.Windows.Forms

Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Base tier and bottom of the chain: it calls no other method and only ever assigns True, so
    ''' it can show items but never hide one. Calling it after a higher tier therefore leaves that
    ''' tier's extra items visible. For example, after AttivaControlliMenu350 has run, calling this
    ''' method shows MAC and IPv4 again, while IPv6 stays hidden because only AttivaControlliMenu300
    ''' turns it on.
    ''' </summary>
    Public Sub AttivaControlliMenu250()
        ' Each group item is made visible together with its sub-items. A sub-item shown under a
        ' hidden parent could not be reached from the menu, so a parent and its children are
        ' switched on as a set throughout every tier.
        MenuElementoGlobale.Visible = True
        MenuElementoGlobaleImmagine.Visible = True
        MenuElementoGlobaleCasellaDiTesto.Visible = True
        MenuElementoGlobaleCasellaDiTestoRTF.Visible = True
        MenuElementoGlobaleDescrizioneOrganizzazione.Visible = True
        MenuElementoGlobaleCampiSpeciali.Visible = True
        ' Numero pagina and data corrente sit under the CampiSpeciali group item enabled just
        ' above, and both are enabled together with it.
        MenuElementoGlobaleCampiSpecialiNumeroPagina.Visible = True
        MenuElementoGlobaleCampiSpecialiDataCorrente.Visible = True
        ' Postazione group: description, type, telephone and email, then a Posizione entry whose
        ' five sub-entries Area, Sito, Building, Piano and Room are all switched on here. The same
        ' five-entry Posizione pattern recurs later for every Proprietario, Manager and
        ' ContattoChiamata block.
        MenuElementoPostazione.Visible = True
        MenuElementoPostazioneDescrizione.Visible = True
        MenuElementoPostazioneTipo.Visible = True
        MenuElementoPostazioneTelefono.Visible = True
        MenuElementoPostazioneEMail.Visible = True
        MenuElementoPostazionePosizione.Visible = True
        MenuElementoPostazionePosizioneArea.Visible = True
        MenuElementoPostazionePosizioneSito.Visible = True
        MenuElementoPostazionePosizioneBuilding.Visible = True
        MenuElementoPostazionePosizionePiano.Visible = True
        MenuElementoPostazionePosizioneRoom.Visible = True
        MenuElementoPostazioneListaOggetti.Visible = True
        ' OggettoHardware group, the largest block of this tier. It covers descriptions, QR code,
        ' notes, then the Assistenza, Contabilità, CentriDiCosto, Modello, Rete, Software and
        ' Hardware subgroups, each enabled with its children.
        MenuElementoOggettoHardware.Visible = True
        MenuElementoGlobaleDescrizioneOrganizzazione.Visible = True
        MenuElementoOggettoHardwareDescrizione.Visible = True
        MenuElementoOggettoHardwareDescrizioneEstesa.Visible = True
        MenuElementoOggettoHardwareQRCode.Visible = True
        MenuElementoOggettoHardwareNote.Visible = True
        MenuElementoOggettoHardwareAssistenza.Visible = True
        ' The three warranty entries, DecorrenzaGaranzia, MesiGaranzia and ScadenzaGaranzia, are
        ' shown together. SerialNumber2 and UUID join this Assistenza group only in higher tiers.
        MenuElementoOggettoHardwareAssistenzaDecorrenzaGaranzia.Visible = True
        MenuElementoOggettoHardwareAssistenzaMesiGaranzia.Visible = True
        MenuElementoOggettoHardwareAssistenzaScadenzaGaranzia.Visible = True
        MenuElementoOggettoHardwareAssistenzaSerialNumber.Visible = True
        MenuElementoOggettoHardwareAssistenzaMatricola.Visible = True
        MenuElementoOggettoHardwareContabilità.Visible = True
        MenuElementoOggettoHardwareContabilitàDataDocumento.Visible = True
        MenuElementoOggettoHardwareContabilitàCodiceDocumento.Visible = True
        MenuElementoOggettoHardwareContabilitàFornitoreAcquisto.Visible = True
        MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione.Visible = True
        ' CentriDiCosto always comes with three levels, PrimoLivello to TerzoLivello, enabled with
        ' their parent. The same three-level set is repeated in higher tiers for Postazione,
        ' Proprietario, ServizioEnterprise, Manager and ContattoChiamata.
        MenuElementoOggettoHardwareCentriDiCosto.Visible = True
        MenuElementoOggettoHardwareCentriDiCostoPrimoLivello.Visible = True
        MenuElementoOggettoHardwareCentriDiCostoSecondoLivello.Visible = True
        MenuElementoOggettoHardwareCentriDiCostoTerzoLivello.Visible = True
        MenuElementoOggettoHardwareModello.Visible = True
        MenuElementoOggettoHardwareModelloImmagineOggetto.Visible = True
        MenuElementoOggettoHardwareModelloTipoHardware.Visible = True
        MenuElementoOggettoHardwareModelloProduttoreHardware.Visible = True
        MenuElementoOggettoHardwareModelloModelloHardware.Visible = True
        MenuElementoOggettoHardwareModelloModelloHardwareModello.Visible = True
        ' MAC and IPv4 are made visible here, but AttivaControlliMenu350 sets them back to False
        ' after this method returns. They therefore end up visible only when this tier, or a tier
        ' below 350, is the last one called.
        MenuElementoOggettoHardwareRete.Visible = True
        MenuElementoOggettoHardwareReteNomeDominio.Visible = True
        MenuElementoOggettoHardwareReteNomeNetBIOS.Visible = True
        MenuElementoOggettoHardwareReteIndirizzoMAC.Visible = True
        MenuElementoOggettoHardwareReteIndirizzoIPv4.Visible = True
        MenuElementoOggettoHardwareSoftware.Visible = True
        MenuElementoOggettoHardwareSoftwareSistemaOperativo.Visible = True
        MenuElementoOggettoHardwareSoftwareVersione.Visible = True
        MenuElementoOggettoHardwareSoftwareServicePack.Visible = True
        MenuElementoOggettoHardwareSoftwareLingua.Visible = True
        ' Applicazioni is offered in two layouts, UnaColonna and DueColonne, and both variants are
        ' enabled together under their shared parent.
        MenuElementoOggettoHardwareSoftwareApplicazioni.Visible = True
        MenuElementoOggettoHardwareSoftwareApplicazioniUnaColonna.Visible = True
        MenuElementoOggettoHardwareSoftwareApplicazioniDueColonne.Visible = True
        MenuElementoOggettoHardwareHardware.Visible = True
        MenuElementoOggettoHardwareHardwareVersioneBIOS.Visible = True
        MenuElementoOggettoHardwareHardwareDataBIOS.Visible = True
        MenuElementoOggettoHardwareHardwareMemoriaRAM.Visible = True
        MenuElementoOggettoHardwareHardwareProcessore.Visible = True
        MenuElementoOggettoHardwareHardwareProcessoreModelloCPU.Visible = True
        MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU.Visible = True
        MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU.Visible = True
        ' Componenti follows the same pattern as Applicazioni, with a one-column and a two-column
        ' entry, both shown.
        MenuElementoOggettoHardwareHardwareComponenti.Visible = True
        MenuElementoOggettoHardwareHardwareComponentiUnaColonna.Visible = True
        MenuElementoOggettoHardwareHardwareComponentiDueColonne.Visible = True
        ' Chiamata group: state, identification (full code, reference year, number), Oggetto, date
        ' subgroups, contacts, problem and solution types, Sospensione, Flag, SupportoEsterno,
        ' ServiziAccessori and SupportoInterno.
        MenuElementoChiamata.Visible = True
        MenuElementoChiamataStatoChiamata.Visible = True
        MenuElementoChiamataIdentificazione.Visible = True
        MenuElementoChiamataIdentificazioneCodiceCompleto.Visible = True
        MenuElementoChiamataIdentificazioneAnnoRiferimento.Visible = True
        MenuElementoChiamataIdentificazioneNumeroChiamata.Visible = True
        MenuElementoChiamataOggetto.Visible = True
        MenuElementoChiamataOggettoIcona.Visible = True
        MenuElementoChiamataOggettoTipo.Visible = True
        MenuElementoChiamataOggettoDescrizione.Visible = True
        ' Date subgroups Apertura, Assegnazione, Sospensione and Chiusura are enabled here.
        ' Assegnazione and Chiusura each carry a date, a limit date and a Stato entry. The
        ' Lavorazione and Valutazione date subgroups appear only in AttivaControlliMenu350.
        MenuElementoChiamataDate.Visible = True
        MenuElementoChiamataDateApertura.Visible = True
        MenuElementoChiamataDateAperturaDataApertura.Visible = True
        MenuElementoChiamataDateAssegnazione.Visible = True
        MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazione.Visible = True
        MenuElementoChiamataDateAssegnazioneDataLimitePrimaAssegnazione.Visible = True
        MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazioneStato.Visible = True
        MenuElementoChiamataDateSospensione.Visible = True
        MenuElementoChiamataDateSospensioneDataSospensione.Visible = True
        MenuElementoChiamataDateChiusura.Visible = True
        MenuElementoChiamataDateChiusuraDataChiusura.Visible = True
        MenuElementoChiamataDateChiusuraDataLimiteChiusura.Visible = True
        MenuElementoChiamataDateChiusuraDataChiusuraStato.Visible = True
        ' ContattoAlternativo starts with description, telephone and email. Indirizzo and Note are
        ' added by AttivaControlliMenu350.
        MenuElementoChiamataContattoAlternativo.Visible = True
        MenuElementoChiamataContattoAlternativoDescrizione.Visible = True
        MenuElementoChiamataContattoAlternativoTelefono.Visible = True
        MenuElementoChiamataContattoAlternativoEmail.Visible = True
        ' Only the first TipoProblema description appears in this tier, with its notes. The second
        ' and third descriptions and the Titolo entry are added by AttivaControlliMenu350, and the
        ' TipoSoluzione entries below are extended the same way.
        MenuElementoChiamataTipoProblema.Visible = True
        MenuElementoChiamataTipoProblema1Descrizione.Visible = True
        MenuElementoChiamataTipoProblemaNote.Visible = True
        MenuElementoChiamataSoluzione.Visible = True
        MenuElementoChiamataTipoSoluzione1Descrizione.Visible = True
        MenuElementoChiamataTipoSoluzioneNote.Visible = True
        MenuElementoChiamataSospensione.Visible = True
        MenuElementoChiamataSospensioneDescrizione.Visible = True
        MenuElementoChiamataSospensioneNote.Visible = True
        ' Three flags, each with its own Descrizione and Note sub-entries, so each flag
        ' contributes three items. The same Flag1..Flag3 layout is reused for Postazione,
        ' OggettoHardware, Proprietario, Manager and ContattoChiamata.
        MenuElementoChiamataFlag.Visible = True
        MenuElementoChiamataFlagFlag1.Visible = True
        MenuElementoChiamataFlagFlag1Descrizione.Visible = True
        MenuElementoChiamataFlagFlag1Note.Visible = True
        MenuElementoChiamataFlagFlag2.Visible = True
        MenuElementoChiamataFlagFlag2Descrizione.Visible = True
        MenuElementoChiamataFlagFlag2Note.Visible = True
        MenuElementoChiamataFlagFlag3.Visible = True
        MenuElementoChiamataFlagFlag3Descrizione.Visible = True
        MenuElementoChiamataFlagFlag3Note.Visible = True
        ' SupportoEsterno covers Contratto (type, expiry, remaining tickets), Priorità
        ' (description, response and fix minutes) and Copertura. The contract notes, Fornitore and
        ' minutes to start of work arrive in higher tiers.
        MenuElementoChiamataSupportoEsterno.Visible = True
        MenuElementoChiamataSupportoEsternoContratto.Visible = True
        MenuElementoChiamataSupportoEsternoContrattoTipo.Visible = True
        MenuElementoChiamataSupportoEsternoContrattoDataScadenza.Visible = True
        MenuElementoChiamataSupportoEsternoContrattoTicketResidui.Visible = True
        MenuElementoChiamataSupportoEsternoPriorità.Visible = True
        MenuElementoChiamataSupportoEsternoPrioritàDescrizione.Visible = True
        MenuElementoChiamataSupportoEsternoPrioritàMinutiResponse.Visible = True
        MenuElementoChiamataSupportoEsternoPrioritàMinutiFix.Visible = True
        MenuElementoChiamataSupportoEsternoCopertura.Visible = True
        MenuElementoChiamataSupportoEsternoDescrizioneCopertura.Visible = True
        MenuElementoChiamataSupportoEsternoCoperturaGraficoPeriodi.Visible = True
        ' ServiziAccessori exposes a heading entry and a table entry, both shown with their
        ' parent.
        MenuElementoChiamataServiziAccessori.Visible = True
        MenuElementoChiamataServiziAccessoriIntestazione.Visible = True
        MenuElementoChiamataServiziAccessoriTabella.Visible = True
        ' SupportoInterno entries are the group plus the operator logins for opening, assignment,
        ' suspension and closing. The assigned operator's description sits among them, and his
        ' image is added in AttivaControlliMenu350.
        MenuElementoChiamataSupportoInterno.Visible = True
        MenuElementoChiamataSupportoInternoGruppoSupporto.Visible = True
        MenuElementoChiamataSupportoInternoAperturaLoginOperatoreApertura.Visible = True
        MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnato.Visible = True
        MenuElementoChiamataSupportoInternoAssegnazioneDescrizioneOperatoreAssegnato.Visible = True
        MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnazione.Visible = True
        MenuElementoChiamataSupportoInternoSospensioneLoginOperatoreSospensione.Visible = True
        MenuElementoChiamataSupportoInternoChiusuraLoginOperatoreChiusura.Visible = True
    End Sub

    ''' <summary>
    ''' Second tier: it runs the whole base tier first, then adds its own items. Here both steps
    ''' only assign True, so the call could sit anywhere in the method without changing the result.
    ''' Order only matters in AttivaControlliMenu350, where a later step assigns False.
    ''' </summary>
    Public Sub AttivaControlliMenu300()
        AttivaControlliMenu250()
        MenuElementoPostazioneDescrizione.Visible = True
        ' UtenteAssociato and Note complete the Postazione base set. Further Postazione entries
        ' (icon, extra phones, flags, cost centres, image, department) are spread over the three
        ' tiers above.
        MenuElementoPostazioneUtenteAssociato.Visible = True
        MenuElementoPostazioneNote.Visible = True
        ' IPv6 is first switched on in this tier. AttivaControlliMenu350 hides it again together
        ' with MAC and IPv4.
        MenuElementoOggettoHardwareReteIndirizzoIPv6.Visible = True
        MenuElementoOggettoHardwareAssistenzaUUID.Visible = True
        ' PartNumber and Note extend the ModelloHardware entry, which in the base tier had only
        ' the Modello sub-entry.
        MenuElementoOggettoHardwareModelloModelloHardwarePartNumber.Visible = True
        MenuElementoOggettoHardwareModelloModelloHardwareNote.Visible = True
        MenuElementoChiamataSupportoEsternoContrattoNote.Visible = True
    End Sub

    ''' <summary>
    ''' Third tier: after the full AttivaControlliMenu300 set, it adds the Postazione icon and five
    ''' more telephone entries (Telefono2, Mobile, Fax, Abitazione, Abitazione2). The Proprietario,
    ''' Manager and ContattoChiamata blocks of higher tiers later show the same six-telephone
    ''' layout.
    ''' </summary>
    Public Sub AttivaControlliMenu301()
        AttivaControlliMenu300()
        MenuElementoPostazioneIcona.Visible = True
        MenuElementoPostazioneTelefono2.Visible = True
        MenuElementoPostazioneTelefonoMobile.Visible = True
        MenuElementoPostazioneTelefonoFax.Visible = True
        MenuElementoPostazioneTelefonoAbitazione.Visible = True
        MenuElementoPostazioneTelefonoAbitazione2.Visible = True
    End Sub

    ''' <summary>
    ''' Fourth tier: on top of AttivaControlliMenu301, it adds Postazione flags and cost centres,
    ''' the processor core and vCPU counts, the whole Proprietario block of OggettoHardware, the
    ''' Fonia entries and the OggettoHardware flags.
    ''' </summary>
    Public Sub AttivaControlliMenu302()
        AttivaControlliMenu301()
        MenuElementoPostazioneFlag.Visible = True
        MenuElementoPostazioneFlagFlag1.Visible = True
        MenuElementoPostazioneFlagFlag1Descrizione.Visible = True
        MenuElementoPostazioneFlagFlag1Note.Visible = True
        MenuElementoPostazioneFlagFlag2.Visible = True
        MenuElementoPostazioneFlagFlag2Descrizione.Visible = True
        MenuElementoPostazioneFlagFlag2Note.Visible = True
        MenuElementoPostazioneFlagFlag3.Visible = True
        MenuElementoPostazioneFlagFlag3Descrizione.Visible = True
        MenuElementoPostazioneFlagFlag3Note.Visible = True
        MenuElementoPostazioneCentriDiCosto.Visible = True
        MenuElementoPostazioneCentriDiCostoPrimoLivello.Visible = True
        MenuElementoPostazioneCentriDiCostoSecondoLivello.Visible = True
        MenuElementoPostazioneCentriDiCostoTerzoLivello.Visible = True
        ' NumeroCore and NumeroVCPU join ModelloCPU, NumeroCPU and VelocitàCPU from the base tier
        ' under the same Processore parent.
        MenuElementoOggettoHardwareHardwareProcessoreNumeroCore.Visible = True
        MenuElementoOggettoHardwareHardwareProcessoreNumeroVCPU.Visible = True
        ' The Proprietario block repeats the person layout used across these menus: description,
        ' type, icon, associated user, six telephones, email, notes, object list, three flags,
        ' three cost-centre levels and five Posizione levels. Its Immagine, Dipartimento and
        ' MatricolaAziendale entries are added only in AttivaControlliMenu350.
        MenuElementoOggettoHardwareProprietario.Visible = True
        MenuElementoOggettoHardwareProprietarioDescrizione.Visible = True
        MenuElementoOggettoHardwareProprietarioTipo.Visible = True
        MenuElementoOggettoHardwareProprietarioIcona.Visible = True
        MenuElementoOggettoHardwareProprietarioUtenteAssociato.Visible = True
        MenuElementoOggettoHardwareProprietarioTelefono.Visible = True
        MenuElementoOggettoHardwareProprietarioTelefono2.Visible = True
        MenuElementoOggettoHardwareProprietarioTelefonoMobile.Visible = True
        MenuElementoOggettoHardwareProprietarioTelefonoFax.Visible = True
        MenuElementoOggettoHardwareProprietarioTelefonoAbitazione.Visible = True
        MenuElementoOggettoHardwareProprietarioTelefonoAbitazione2.Visible = True
        MenuElementoOggettoHardwareProprietarioEMail.Visible = True
        MenuElementoOggettoHardwareProprietarioNote.Visible = True
        MenuElementoOggettoHardwareProprietarioListaOggetti.Visible = True
        MenuElementoOggettoHardwareProprietarioFlag.Visible = True
        MenuElementoOggettoHardwareProprietarioFlagFlag1.Visible = True
        MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione.Visible = True
        MenuElementoOggettoHardwareProprietarioFlagFlag1Note.Visible = True
        MenuElementoOggettoHardwareProprietarioFlagFlag2.Visible = True
        MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione.Visible = True
        MenuElementoOggettoHardwareProprietarioFlagFlag2Note.Visible = True
        MenuElementoOggettoHardwareProprietarioFlagFlag3.Visible = True
        MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione.Visible = True
        MenuElementoOggettoHardwareProprietarioFlagFlag3Note.Visible = True
        MenuElementoOggettoHardwareProprietarioCentriDiCosto.Visible = True
        MenuElementoOggettoHardwareProprietarioCentriDiCostoPrimoLivello.Visible = True
        MenuElementoOggettoHardwareProprietarioCentriDiCostoSecondoLivello.Visible = True
        MenuElementoOggettoHardwareProprietarioCentriDiCostoTerzoLivello.Visible = True
        MenuElementoOggettoHardwareProprietarioPosizione.Visible = True
        MenuElementoOggettoHardwareProprietarioPosizioneArea.Visible = True
        MenuElementoOggettoHardwareProprietarioPosizioneSito.Visible = True
        MenuElementoOggettoHardwareProprietarioPosizioneBuilding.Visible = True
        MenuElementoOggettoHardwareProprietarioPosizionePiano.Visible = True
        MenuElementoOggettoHardwareProprietarioPosizioneRoom.Visible = True
        ' Fonia starts with IMEI, PUK and MSISDN. IMEI2 and PIN are added in
        ' AttivaControlliMenu350.
        MenuElementoOggettoHardwareFonia.Visible = True
        MenuElementoOggettoHardwareFoniaIMEI.Visible = True
        MenuElementoOggettoHardwareFoniaPUK.Visible = True
        MenuElementoOggettoHardwareFoniaMSISDN.Visible = True
        MenuElementoOggettoHardwareFlag.Visible = True
        MenuElementoOggettoHardwareFlagFlag1.Visible = True
        MenuElementoOggettoHardwareFlagFlag1Descrizione.Visible = True
        MenuElementoOggettoHardwareFlagFlag1Note.Visible = True
        MenuElementoOggettoHardwareFlagFlag2.Visible = True
        MenuElementoOggettoHardwareFlagFlag2Descrizione.Visible = True
        MenuElementoOggettoHardwareFlagFlag2Note.Visible = True
        MenuElementoOggettoHardwareFlagFlag3.Visible = True
        MenuElementoOggettoHardwareFlagFlag3Descrizione.Visible = True
        MenuElementoOggettoHardwareFlagFlag3Note.Visible = True
    End Sub

    ''' <summary>
    ''' Top tier: it produces every item of the four lower tiers plus its own. Unlike the others, it
    ''' also hides three network entries, so the set it leaves is not a pure superset of what
    ''' AttivaControlliMenu300 or AttivaControlliMenu302 leave.
    ''' </summary>
    Public Sub AttivaControlliMenu350()

        ' This call must stay ahead of the False assignments further down. AttivaControlliMenu250
        ' and AttivaControlliMenu300 set MAC, IPv4 and IPv6 to True, so running the chain after
        ' those assignments would show the three entries again.
        AttivaControlliMenu302()

        ' The ServizioEnterprise block has group description, description, icon, notes, three
        ' cost-centre levels and a single flag (Flag1 with its description and note). Its
        ' Proprietario, listed next, carries all three flags.
        MenuElementoServizioEnterprise.Visible = True
        MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi.Visible = True
        MenuElementoServizioEnterpriseDescrizione.Visible = True
        MenuElementoServizioEnterpriseIconaServizioEnterprise.Visible = True
        MenuElementoServizioEnterpriseNote.Visible = True
        MenuElementoServizioEnterpriseCentriDiCosto.Visible = True
        MenuElementoServizioEnterpriseCentriDiCostoPrimoLivello.Visible = True
        MenuElementoServizioEnterpriseCentriDiCostoSecondoLivello.Visible = True
        MenuElementoServizioEnterpriseCentriDiCostoTerzoLivello.Visible = True
        MenuElementoServizioEnterpriseFlag.Visible = True
        MenuElementoServizioEnterpriseFlagFlag1.Visible = True
        MenuElementoServizioEnterpriseFlagFlag1Descrizione.Visible = True
        MenuElementoServizioEnterpriseFlagFlag1Note.Visible = True
        ' The ServizioEnterprise Proprietario follows the full person layout. Unlike the
        ' OggettoHardware Proprietario in the lower tier, it gets Immagine, Dipartimento and
        ' MatricolaAziendale in the same step as its other entries.
        MenuElementoServizioEnterpriseProprietario.Visible = True
        MenuElementoServizioEnterpriseProprietarioDescrizione.Visible = True
        MenuElementoServizioEnterpriseProprietarioImmagine.Visible = True
        MenuElementoServizioEnterpriseProprietarioTipo.Visible = True
        MenuElementoServizioEnterpriseProprietarioIcona.Visible = True
        MenuElementoServizioEnterpriseProprietarioUtenteAssociato.Visible = True
        MenuElementoServizioEnterpriseProprietarioTelefono.Visible = True
        MenuElementoServizioEnterpriseProprietarioTelefono2.Visible = True
        MenuElementoServizioEnterpriseProprietarioTelefonoMobile.Visible = True
        MenuElementoServizioEnterpriseProprietarioTelefonoFax.Visible = True
        MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione.Visible = True
        MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione2.Visible = True
        MenuElementoServizioEnterpriseProprietarioeMail.Visible = True
        MenuElementoServizioEnterpriseProprietarioDipartimento.Visible = True
        MenuElementoServizioEnterpriseProprietarioMatricolaAziendale.Visible = True
        MenuElementoServizioEnterpriseProprietarioNote.Visible = True
        MenuElementoServizioEnterpriseProprietarioListaOggetti.Visible = True
        MenuElementoServizioEnterpriseProprietarioFlag.Visible = True
        MenuElementoServizioEnterpriseProprietarioFlagFlag1.Visible = True
        MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione.Visible = True
        MenuElementoServizioEnterpriseProprietarioFlagFlag1Note.Visible = True
        MenuElementoServizioEnterpriseProprietarioFlagFlag2.Visible = True
        MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione.Visible = True
        MenuElementoServizioEnterpriseProprietarioFlagFlag2Note.Visible = True
        MenuElementoServizioEnterpriseProprietarioFlagFlag3.Visible = True
        MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione.Visible = True
        MenuElementoServizioEnterpriseProprietarioFlagFlag3Note.Visible = True
        MenuElementoServizioEnterpriseProprietarioCentriDiCosto.Visible = True
        MenuElementoServizioEnterpriseProprietarioCentriDiCostoPrimoLivello.Visible = True
        MenuElementoServizioEnterpriseProprietarioCentriDiCostoSecondoLivello.Visible = True
        MenuElementoServizioEnterpriseProprietarioCentriDiCostoTerzoLivello.Visible = True
        MenuElementoServizioEnterpriseProprietarioPosizione.Visible = True
        MenuElementoServizioEnterpriseProprietarioPosizioneArea.Visible = True
        MenuElementoServizioEnterpriseProprietarioPosizioneSito.Visible = True
        MenuElementoServizioEnterpriseProprietarioPosizioneBuilding.Visible = True
        MenuElementoServizioEnterpriseProprietarioPosizionePiano.Visible = True
        MenuElementoServizioEnterpriseProprietarioPosizioneRoom.Visible = True

        ' The Postazione image is enabled only in this tier, although the other Postazione entries
        ' come from lower tiers.
        MenuElementoPostazioneImmagine.Visible = True

        ' ToolStripMenuItemInizioManager and ToolStripMenuItemFineManager bracket the Manager
        ' entries and are both made visible here. Everything between them follows the person
        ' layout: description, image, type, icon, user, six telephones, email, department, company
        ' number, notes, object list, flags, cost centres and Posizione.
        ToolStripMenuItemInizioManager.Visible = True
        MenuElementoPostazioneManager.Visible = True
        MenuElementoPostazioneManagerDescrizione.Visible = True
        MenuElementoPostazioneManagerImmagine.Visible = True
        MenuElementoPostazioneManagerTipo.Visible = True
        MenuElementoPostazioneManagerIcona.Visible = True
        MenuElementoPostazioneManagerUtenteAssociato.Visible = True
        MenuElementoPostazioneManagerTelefono.Visible = True
        MenuElementoPostazioneManagerTelefono2.Visible = True
        MenuElementoPostazioneManagerTelefonoMobile.Visible = True
        MenuElementoPostazioneManagerTelefonoFax.Visible = True
        MenuElementoPostazioneManagerTelefonoAbitazione.Visible = True
        MenuElementoPostazioneManagerTelefonoAbitazione2.Visible = True
        MenuElementoPostazioneManagerEMail.Visible = True
        MenuElementoPostazioneManagerDipartimento.Visible = True
        MenuElementoPostazioneManagerMatricolaAziendale.Visible = True
        MenuElementoPostazioneManagerNote.Visible = True
        MenuElementoPostazioneManagerListaOggetti.Visible = True
        MenuElementoPostazioneManagerFlag.Visible = True
        MenuElementoPostazioneManagerFlagFlag1.Visible = True
        MenuElementoPostazioneManagerFlagFlag1Descrizione.Visible = True
        MenuElementoPostazioneManagerFlagFlag1Note.Visible = True
        MenuElementoPostazioneManagerFlagFlag2.Visible = True
        MenuElementoPostazioneManagerFlagFlag2Descrizione.Visible = True
        MenuElementoPostazioneManagerFlagFlag2Note.Visible = True
        MenuElementoPostazioneManagerFlagFlag3.Visible = True
        MenuElementoPostazioneManagerFlagFlag3Descrizione.Visible = True
        MenuElementoPostazioneManagerFlagFlag3Note.Visible = True
        MenuElementoPostazioneManagerCentriDiCosto.Visible = True
        MenuElementoPostazioneManagerCentriDiCostoPrimoLivello.Visible = True
        MenuElementoPostazioneManagerCentriDiCostoSecondoLivello.Visible = True
        MenuElementoPostazioneManagerCentriDiCostoTerzoLivello.Visible = True
        MenuElementoPostazioneManagerPosizione.Visible = True
        MenuElementoPostazioneManagerPosizioneArea.Visible = True
        MenuElementoPostazioneManagerPosizioneSito.Visible = True
        MenuElementoPostazioneManagerPosizioneBuilding.Visible = True
        MenuElementoPostazioneManagerPosizionePiano.Visible = True
        MenuElementoPostazioneManagerPosizioneRoom.Visible = True
        ' Postazione Dipartimento and MatricolaAziendale are enabled inside the span closed by
        ' ToolStripMenuItemFineManager, after the Manager entries.
        MenuElementoPostazioneDipartimento.Visible = True
        MenuElementoPostazioneMatricolaAziendale.Visible = True
        ToolStripMenuItemFineManager.Visible = True

        ' SerialNumber2 extends the Assistenza group. The five FornitoreAcquisto entries extend
        ' the supplier data, which in the base tier had only the supplier and its description.
        MenuElementoOggettoHardwareAssistenzaSerialNumber2.Visible = True
        MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo.Visible = True
        MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono.Visible = True
        MenuElementoOggettoHardwareContabilitàFornitoreAcquistoEmail.Visible = True
        MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb.Visible = True
        MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote.Visible = True
        ' These three assignments are the only hiding steps in the whole chain. After this tier
        ' runs, MAC, IPv4 and IPv6 are hidden although lower tiers showed them. A later call to
        ' AttivaControlliMenu300, 301 or 302 shows all three again, while AttivaControlliMenu250
        ' shows only MAC and IPv4.
        MenuElementoOggettoHardwareReteIndirizzoMAC.Visible = False
        MenuElementoOggettoHardwareReteIndirizzoIPv4.Visible = False
        MenuElementoOggettoHardwareReteIndirizzoIPv6.Visible = False
        ' IMEI2 and PIN complete the Fonia group begun by AttivaControlliMenu302.
        MenuElementoOggettoHardwareFoniaIMEI2.Visible = True
        MenuElementoOggettoHardwareFoniaPIN.Visible = True
        ' Immagine, Dipartimento and MatricolaAziendale complete the OggettoHardware Proprietario
        ' block, whose other entries were switched on by AttivaControlliMenu302.
        MenuElementoOggettoHardwareProprietarioImmagine.Visible = True
        MenuElementoOggettoHardwareProprietarioDipartimento.Visible = True
        MenuElementoOggettoHardwareProprietarioMatricolaAziendale.Visible = True

        ' TipoChiamata extends the Identificazione group with code, description and icon. A QR
        ' code entry for the call is shown alongside it.
        MenuElementoChiamataIdentificazioneTipoChiamata.Visible = True
        MenuElementoChiamataIdentificazioneTipoChiamataCodiceTipoChiamata.Visible = True
        MenuElementoChiamataIdentificazioneTipoChiamataDescrizioneTipoChiamata.Visible = True
        MenuElementoChiamataIdentificazioneTipoChiamataTipoIcona.Visible = True
        MenuElementoChiamataQRCode.Visible = True

        ' DataAssegnazioneCorrente extends the Assegnazione dates. The new Lavorazione subgroup
        ' mirrors Assegnazione with a first date, a current date, a limit date and a Stato entry,
        ' and Valutazione adds a single date.
        MenuElementoChiamataDateAssegnazioneDataAssegnazioneCorrente.Visible = True
        MenuElementoChiamataDateLavorazione.Visible = True
        MenuElementoChiamataDateLavorazioneDataPrimaLavorazione.Visible = True
        MenuElementoChiamataDateLavorazioneDataLavorazioneCorrente.Visible = True
        MenuElementoChiamataDateLavorazioneDataLimitePrimaLavorazione.Visible = True
        MenuElementoChiamataDateLavorazioneDataPrimaLavorazioneStato.Visible = True
        MenuElementoChiamataDateValutazione.Visible = True
        MenuElementoChiamataDateValutazioneDataValutazione.Visible = True

        ' ContattoChiamata uses the same person layout as the Proprietario and Manager blocks,
        ' including image, department, company number, three flags, three cost-centre levels and
        ' five Posizione levels.
        MenuElementoChiamataContattoChiamata.Visible = True
        MenuElementoChiamataContattoChiamataDescrizione.Visible = True
        MenuElementoChiamataContattoChiamataImmagine.Visible = True
        MenuElementoChiamataContattoChiamataTipo.Visible = True
        MenuElementoChiamataContattoChiamataIcona.Visible = True
        MenuElementoChiamataContattoChiamataUtenteAssociato.Visible = True
        MenuElementoChiamataContattoChiamataTelefono.Visible = True
        MenuElementoChiamataContattoChiamataTelefono2.Visible = True
        MenuElementoChiamataContattoChiamataTelefonoMobile.Visible = True
        MenuElementoChiamataContattoChiamataTelefonoFax.Visible = True
        MenuElementoChiamataContattoChiamataTelefonoAbitazione.Visible = True
        MenuElementoChiamataContattoChiamataTelefonoAbitazione2.Visible = True
        MenuElementoChiamataContattoChiamataeMail.Visible = True
        MenuElementoChiamataContattoChiamataDipartimento.Visible = True
        MenuElementoChiamataContattoChiamataMatricolaAziendale.Visible = True
        MenuElementoChiamataContattoChiamataNote.Visible = True
        MenuElementoChiamataContattoChiamataListaOggetti.Visible = True
        MenuElementoChiamataContattoChiamataFlag.Visible = True
        MenuElementoChiamataContattoChiamataFlagFlag1.Visible = True
        MenuElementoChiamataContattoChiamataFlagFlag1Descrizione.Visible = True
        MenuElementoChiamataContattoChiamataFlagFlag1Note.Visible = True
        MenuElementoChiamataContattoChiamataFlagFlag2.Visible = True
        MenuElementoChiamataContattoChiamataFlagFlag2Descrizione.Visible = True
        MenuElementoChiamataContattoChiamataFlagFlag2Note.Visible = True
        MenuElementoChiamataContattoChiamataFlagFlag3.Visible = True
        MenuElementoChiamataContattoChiamataFlagFlag3Descrizione.Visible = True
        MenuElementoChiamataContattoChiamataFlagFlag3Note.Visible = True
        MenuElementoChiamataContattoChiamataCentriDiCosto.Visible = True
        MenuElementoChiamataContattoChiamataCentriDiCostoPrimoLivello.Visible = True
        MenuElementoChiamataContattoChiamataCentriDiCostoSecondoLivello.Visible = True
        MenuElementoChiamataContattoChiamataCentriDiCostoTerzoLivello.Visible = True
        MenuElementoChiamataContattoChiamataPosizione.Visible = True
        MenuElementoChiamataContattoChiamataPosizioneArea.Visible = True
        MenuElementoChiamataContattoChiamataPosizioneSito.Visible = True
        MenuElementoChiamataContattoChiamataPosizioneBuilding.Visible = True
        MenuElementoChiamataContattoChiamataPosizionePiano.Visible = True
        MenuElementoChiamataContattoChiamataPosizioneRoom.Visible = True

        ' Indirizzo and Note complete ContattoAlternativo, whose description, telephone and email
        ' come from the base tier.
        MenuElementoChiamataContattoAlternativoIndirizzo.Visible = True
        MenuElementoChiamataContattoAlternativoNote.Visible = True

        ' The second and third TipoProblema descriptions and the Titolo entry join the first
        ' description and notes shown by the base tier.
        MenuElementoChiamataTipoProblema2Descrizione.Visible = True
        MenuElementoChiamataTipoProblema3Descrizione.Visible = True
        MenuElementoChiamataTipoProblemaTitolo.Visible = True

        ' Fornitore is added under SupportoEsterno, and MinutiInizioLavorazione joins the response
        ' and fix minutes under Priorità.
        MenuElementoChiamataSupportoEsternoFornitore.Visible = True
        MenuElementoChiamataSupportoEsternoPrioritàMinutiInizioLavorazione.Visible = True

        ' TipoGruppoSupporto1 and TipoGruppoSupporto2 extend SupportoInterno next to the support
        ' group entry from the base tier.
        MenuElementoChiamataSupportoInternoTipoGruppoSupporto1.Visible = True
        MenuElementoChiamataSupportoInternoTipoGruppoSupporto2.Visible = True

        ' The assigned operator's image joins his login and description from the base tier.
        MenuElementoChiamataSupportoInternoAssegnazioneImmagineOperatoreAssegnato.Visible = True

        ' Second and third TipoSoluzione descriptions, matching the three TipoProblema
        ' descriptions enabled above.
        MenuElementoChiamataTipoSoluzione2Descrizione.Visible = True
        MenuElementoChiamataTipoSoluzione3Descrizione.Visible = True

        ' The Valutazione group is new in this tier: rating, evaluating operator, notes and a
        ' chart entry, all shown with their parent.
        MenuElementoChiamataValutazione.Visible = True
        MenuElementoChiamataValutazioneValutazione.Visible = True
        MenuElementoChiamataValutazioneOperatoreValutazione.Visible = True
        MenuElementoChiamataValutazioneNoteValutazione.Visible = True
        MenuElementoChiamataValutazioneGraficoValutazione.Visible = True


    End Sub

End Class

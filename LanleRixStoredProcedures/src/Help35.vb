' Builds one complete set of help topic locations each time an instance is created. The
' constructor first picks a compiled help file from the current thread's culture, then puts that
' file name in front of each topic path. Each TP field ends up as a string of the form
' file::/folder/page.htm, the usual way to address a page inside a compiled HTML Help (.chm) file.
' The class has no methods besides the constructor, and callers read the public fields directly.
' Nothing recomputes the fields, so a culture change after construction is seen only by a new
' instance.
Imports System.Threading

Public Class Help35
	''' <summary>
	''' Name of the .chm file chosen in New. It is empty until the constructor body runs, and every
	''' topic string is built from it.
	''' </summary>
	Public HelpFile$ = ""
	''' <summary>
	''' Field initializers run before the body of New, while HelpFile is still empty, so this first
	''' holds "::/Default.htm". New then reassigns it using the chosen file name.
	''' </summary>
	Public TPDefault$ = HelpFile & "::/Default.htm"
	''' <summary>
	''' These topic fields start empty and get their final values only in New. The first group
	''' points at pages in the root of the help file; the rest use one subfolder per area, such as
	''' Asset, Connettori or Console.
	''' </summary>
	Public TPAsset$ = ""
	Public TPConnettori$ = ""
	Public TPConsole$ = ""
	Public TPDocumenti$ = ""
	Public TPFornitori$ = ""
	Public TPHelpDesk$ = ""
	Public TPInstallazione$ = ""
	Public TPNovità$ = ""
	Public TPServiziEnterprise$ = ""
	Public TPSicurezza$ = ""
	Public TPStatistiche$ = ""
	Public TPStrumenti$ = ""
	Public TPAssetAmministrazione$ = ""
	Public TPAssetAmministrazioneCaricamentoDatiEsterni$ = ""
	Public TPAssetPanoramica$ = ""
	Public TPAssetSchedeCentriCosto$ = ""
	Public TPAssetSchedeHardware$ = ""
	Public TPAssetSchedeHardwareCreazione$ = ""
	Public TPAssetSchedeHardwareElencoModifiche$ = ""
	Public TPAssetSchedeHardwareProprietà$ = ""
	Public TPAssetSchedeHardwareTrasferimento$ = ""
	Public TPAssetSchedeModelliHardware$ = ""
	Public TPAssetSchedeOrganizzazione$ = ""
	Public TPAssetSchedePostazione$ = ""
	Public TPAssetSchedePostazioneCarico$ = ""
	Public TPAssetSchedePostazioneProprietà$ = ""
	Public TPAssetSchedePostazioneScarico$ = ""
	Public TPAssetSchedePostazioneTrasferimento$ = ""
	Public TPAssetStrutturaGeografica$ = ""
	Public TPConnettoriConnessione$ = ""
	Public TPConnettoriLanleRixCon$ = ""
	Public TPConnettoriLanleRixConDirittiCartelle$ = ""
	Public TPConnettoriDormeNix$ = ""
	Public TPConnettoriDormeNixAD$ = ""
	Public TPConnettoriDormeNixVeeam$ = ""
	Public TPConnettoriDormeNixVMware$ = ""
	Public TPConnettoriLanleRixPortal$ = ""
	Public TPConnettoriBrariDex$ = ""
	Public TPConnettoriBrariDexPianificazione$ = ""
	Public TPConnettoriLanleRixWeb$ = ""
	Public TPConnettoriLanleRixWebMobile$ = ""
	Public TPConsoleConnessioni$ = ""
	Public TPConsoleDatabase$ = ""
	Public TPConsoleDatabaseAggiornamentoDataBase$ = ""
	Public TPConsoleDatabaseAttivazioneDataBase$ = ""
	Public TPConsoleDatabaseCreazioneDataBase$ = ""
	Public TPConsoleDatabaseCreazioneDataBaseDemo$ = ""
	Public TPConsoleGestioneFile$ = ""
	Public TPConsoleOpzioni$ = ""
	Public TPConsoleOpzioniAccessoRemoto$ = ""
	Public TPConsoleRicerca$ = ""
	Public TPFornitoriAsset$ = ""
	Public TPFornitoriSupporto$ = ""
	Public TPFornitoriSupportoContratti$ = ""
	Public TPFornitoriSupportoContrattiTipiCopertura$ = ""
	Public TPFornitoriSupportoContrattiTipiPriorità$ = ""
	Public TPHelpDeskAmministrazione$ = ""
	Public TPHelpDeskAmministrazioneBloccoOrganizzazione$ = ""
	Public TPHelpDeskAmministrazioneModificaAnnoRiferimento$ = ""
	Public TPHelpDeskAmministrazioneSospensioneOrganizzazione$ = ""
	Public TPHelpDeskCodici$ = ""
	Public TPHelpDeskCodiciServiziAccessori$ = ""
	Public TPHelpDeskCodiciTipiFlag$ = ""
	Public TPHelpDeskCodiciTipiProblema$ = ""
	Public TPHelpDeskCodiciTipiSoluzione$ = ""
	Public TPHelpDeskCodiciTipiSospensione$ = ""
	Public TPHelpDeskPanoramica$ = ""
	Public TPHelpDeskTicket$ = ""
	Public TPHelpDeskTicketAllegati$ = ""
	Public TPHelpDeskTicketAnnullamento$ = ""
	Public TPHelpDeskTicketApertura$ = ""
	Public TPHelpDeskTicketAperturaDaWeb$ = ""
	Public TPHelpDeskTicketApprovazione$ = ""
	Public TPHelpDeskTicketAssegnazione$ = ""
	Public TPHelpDeskTicketChiusura$ = ""
	Public TPHelpDeskTicketCondivisione$ = ""
	Public TPHelpDeskTicketEliminazione$ = ""
	Public TPHelpDeskTicketLavorazione$ = ""
	Public TPHelpDeskTicketNoteLavorazione$ = ""
	''' <summary>
	''' Declared without an initializer, so it is Nothing rather than empty until New assigns it.
	''' After construction it holds a path like the other fields.
	''' </summary>
	Public TPHelpdeskTicketRiapertura$
	Public TPHelpDeskTicketSospensione$ = ""
	Public TPHelpDeskTicketValutazione$ = ""
	Public TPHelpDeskRuoli$ = ""
	Public TPHelpDeskRuoliAmministratori$ = ""
	Public TPHelpDeskRuoliCallCenter$ = ""
	Public TPHelpDeskRuoliGruppiSupportoEOperatori$ = ""
	Public TPHelpDeskRuoliSupervisori$ = ""
	Public TPHelpDeskRuoliUtenti$ = ""
	Public TPInstallazioneAggiornamento$ = ""
	''' <summary>
	''' Like TPHelpdeskTicketRiapertura, this field is Nothing until New assigns it.
	''' </summary>
	Public TPInstallazioneConnettoriLegacy$
	Public TPInstallazioneConnettoriLanleRixCon$ = ""
	Public TPInstallazioneConnettoriLanleRixPortal$ = ""
	Public TPInstallazioneConnettoriBrariDex$ = ""
	Public TPInstallazioneConnettoriLanleRixWeb$ = ""
	Public TPInstallazioneConnettoriOpen$ = ""
	Public TPInstallazioneConnettoriOpenLogiXAD$ = ""
	Public TPInstallazioneConnettoriOpenLanleRixVeeam$ = ""
	Public TPInstallazioneConnettoriOpenLogiXVMware$ = ""
	Public TPInstallazioneConnettoriRequisitiDegliAccountDiServizio$ = ""
	Public TPInstallazioneConnettoriRequisitiDeiConnettoriWeb$ = ""
	Public TPInstallazioneConsole$ = ""
	Public TPServiziEnterpriseGruppi$ = ""
	Public TPServiziEnterprisePanoramica$ = ""
	Public TPServiziEnterpriseSchedaServizio$ = ""
	Public TPSicurezzaRuoliSQL$ = ""
	Public TPSicurezzaUtentiEGruppiMicrosoft$ = ""
	Public TPStatisticheAltreStatistiche$ = ""
	Public TPStatisticheBackLog$ = ""
	Public TPStatistichePersonalizzazione$ = ""
	Public TPStatisticheSLA$ = ""
	Public TPStatisticheValutazione$ = ""
	Public TPStrumentiClassiDriver$ = ""
	Public TPStrumentiEstensioni$ = ""
	Public TPStrumentiGestioneEMail$ = ""
	Public TPStrumentiGestioneEMailAvvisiPerOggettiAsset$ = ""
	Public TPStrumentiGestioneEMailAvvisiPerTicket$ = ""
	Public TPStrumentiModuliDiStampa$ = ""
	Public TPStrumentiModuliDiStampaOggettiHardware$ = ""
	Public TPStrumentiModuliDiStampaPostazioni$ = ""
	Public TPStrumentiModuliDiStampaServiziEnterprise$ = ""
	Public TPStrumentiModuliDiStampaTicket$ = ""
	Public TPStrumentiSoftwareProviders$ = ""

	''' <summary>
	''' The culture selection must come first, because every assignment after it concatenates
	''' HelpFile. A topic assignment moved above the Select would keep an empty file name.
	''' </summary>
	Public Sub New()

		' CurrentCulture.ToString gives the culture name, such as "it-IT". Only an exact "it-IT"
		' selects the Italian file. "it-CH", for example, falls to Case Else and gets LX35En.chm,
		' as do the listed French, German, Spanish and Portuguese cultures.
		Select Case Thread.CurrentThread.CurrentCulture.ToString
			Case "it-IT"
				HelpFile = "LX35It.chm"
			' Every case from here on gives the same file as Case Else. To add a new localized
			' help file, change the matching Case.
			Case "en-US"
				HelpFile = "LX35En.chm"
			Case "fr-FR"
				HelpFile = "LX35En.chm"
			Case "de-DE"
				HelpFile = "LX35En.chm"
			Case "es-ES"
				HelpFile = "LX35En.chm"
			Case "pt-PT"
				HelpFile = "LX35En.chm"
			Case Else
				HelpFile = "LX35En.chm"
		End Select

		' Worked example: with culture "it-IT" this yields "LX35It.chm::/Default.htm", which is
		' the file name, the "::" separator and the page path inside the compiled file.
		TPDefault = HelpFile & "::/Default.htm"
		TPAsset = HelpFile & "::/TPAsset.htm"
		TPConnettori = HelpFile & "::/TPConnettori.htm"
		TPConsole = HelpFile & "::/TPConsole.htm"
		TPDocumenti = HelpFile & "::/TPDocumenti.htm"
		TPFornitori = HelpFile & "::/TPFornitori.htm"
		TPHelpDesk = HelpFile & "::/TPHelpDesk.htm"
		TPInstallazione = HelpFile & "::/TPInstallazione.htm"
		' Page names do not always match field names. Here the field TPNovità points to
		' TPNovita.htm, without the accent, and the Proprietà fields below do the same. If a page
		' is renamed in the help project, the path text here must be changed by hand.
		TPNovità = HelpFile & "::/TPNovita.htm"
		TPServiziEnterprise = HelpFile & "::/TPServiziEnterprise.htm"
		TPSicurezza = HelpFile & "::/TPSicurezza.htm"
		TPStatistiche = HelpFile & "::/TPStatistiche.htm"
		TPStrumenti = HelpFile & "::/TPStrumenti.htm"

		' From here on, each block of assignments targets one subfolder inside the .chm. The
		' folder in the path decides where the page is looked up. For example, in English
		' TPAssetPanoramica becomes "LX35En.chm::/Asset/TPAssetPanoramica.htm".
		TPAssetAmministrazione = HelpFile & "::/Asset/TPAssetAmministrazione.htm"
		TPAssetAmministrazioneCaricamentoDatiEsterni = HelpFile & "::/Asset/TPAssetAmministrazioneCaricamentoDatiEsterni.htm"
		TPAssetPanoramica = HelpFile & "::/Asset/TPAssetPanoramica.htm"
		TPAssetSchedeCentriCosto = HelpFile & "::/Asset/TPAssetSchedeCentriCosto.htm"
		TPAssetSchedeHardware = HelpFile & "::/Asset/TPAssetSchedeHardware.htm"
		TPAssetSchedeHardwareCreazione = HelpFile & "::/Asset/TPAssetSchedeHardwareCreazione.htm"
		TPAssetSchedeHardwareElencoModifiche = HelpFile & "::/Asset/TPAssetSchedeHardwareElencoModifiche.htm"
		TPAssetSchedeHardwareProprietà = HelpFile & "::/Asset/TPAssetSchedeHardwareProprieta.htm"
		TPAssetSchedeHardwareTrasferimento = HelpFile & "::/Asset/TPAssetSchedeHardwareTrasferimento.htm"
		TPAssetSchedeModelliHardware = HelpFile & "::/Asset/TPAssetSchedeModelliHardware.htm"
		TPAssetSchedeOrganizzazione = HelpFile & "::/Asset/TPAssetSchedeOrganizzazione.htm"
		TPAssetSchedePostazione = HelpFile & "::/Asset/TPAssetSchedePostazione.htm"
		TPAssetSchedePostazioneCarico = HelpFile & "::/Asset/TPAssetSchedePostazioneCarico.htm"
		TPAssetSchedePostazioneProprietà = HelpFile & "::/Asset/TPAssetSchedePostazioneProprieta.htm"
		TPAssetSchedePostazioneScarico = HelpFile & "::/Asset/TPAssetSchedePostazioneScarico.htm"
		TPAssetSchedePostazioneTrasferimento = HelpFile & "::/Asset/TPAssetSchedePostazioneTraferimento.htm"
		TPAssetStrutturaGeografica = HelpFile & "::/Asset/TPAssetStrutturaGeografica.htm"

		' Connector topics live under the Connettori folder. The page names after the prefix are
		' used exactly as they appear in the string.
		TPConnettoriConnessione = HelpFile & "::/Connettori/TPConnettoriConnessione.htm"
		TPConnettoriLanleRixCon = HelpFile & "::/Connettori/TPConnettoriLanleRixCon.htm"
		TPConnettoriLanleRixConDirittiCartelle = HelpFile & "::/Connettori/TPConnettoriLanleRixConDirittiCartelle.htm"
		TPConnettoriDormeNix = HelpFile & "::/Connettori/TPConnettoriDormeNix.htm"
		TPConnettoriDormeNixAD = HelpFile & "::/Connettori/TPConnettoriDormeNixAD.htm"
		TPConnettoriDormeNixVeeam = HelpFile & "::/Connettori/TPConnettoriDormeNixVeeam.htm"
		TPConnettoriDormeNixVMware = HelpFile & "::/Connettori/TPConnettoriDormeNixVMware.htm"
		TPConnettoriLanleRixPortal = HelpFile & "::/Connettori/TPConnettoriLanleRixPortal.htm"
		TPConnettoriBrariDex = HelpFile & "::/Connettori/TPConnettoriBrariDex.htm"
		TPConnettoriBrariDexPianificazione = HelpFile & "::/Connettori/TPConnettoriBrariDexPianificazione.htm"
		TPConnettoriLanleRixWeb = HelpFile & "::/Connettori/TPConnettoriLanleRixWeb.htm"
		TPConnettoriLanleRixWebMobile = HelpFile & "::/Connettori/TPConnettoriLanleRixWebMobile.htm"

		' These page names spell DataBase with a capital B, while the fields spell it Database.
		' The path text, not the field name, decides which page is requested, so keep the string
		' as it is when renaming a field.
		TPConsoleConnessioni = HelpFile & "::/Console/TPConsoleConnessioni.htm"
		TPConsoleDatabase = HelpFile & "::/Console/TPConsoleDataBase.htm"
		TPConsoleDatabaseAggiornamentoDataBase = HelpFile & "::/Console/TPConsoleDataBaseAggiornamentoDataBase.htm"
		TPConsoleDatabaseAttivazioneDataBase = HelpFile & "::/Console/TPConsoleDataBaseAttivazioneDataBase.htm"
		TPConsoleDatabaseCreazioneDataBase = HelpFile & "::/Console/TPConsoleDataBaseCreazioneDataBase.htm"
		TPConsoleDatabaseCreazioneDataBaseDemo = HelpFile & "::/Console/TPConsoleDataBaseCreazioneDataBaseDemo.htm"
		TPConsoleGestioneFile = HelpFile & "::/Console/TPConsoleGestioneFile.htm"
		TPConsoleOpzioni = HelpFile & "::/Console/TPConsoleOpzioni.htm"
		TPConsoleOpzioniAccessoRemoto = HelpFile & "::/Console/TPConsoleOpzioniAccessoRemoto.htm"
		TPConsoleRicerca = HelpFile & "::/Console/TPConsoleRicerca.htm"

		TPFornitoriAsset = HelpFile & "::/Fornitori/TPFornitoriAsset.htm"
		TPFornitoriSupporto = HelpFile & "::/Fornitori/TPFornitoriSupporto.htm"
		TPFornitoriSupportoContratti = HelpFile & "::/Fornitori/TPFornitoriSupportoContratti.htm"
		TPFornitoriSupportoContrattiTipiCopertura = HelpFile & "::/Fornitori/TPFornitoriSupportoContrattiTipiCopertura.htm"
		' Unlike the Proprietà pages under Asset, this path keeps the accented character in the
		' page name.
		TPFornitoriSupportoContrattiTipiPriorità = HelpFile & "::/Fornitori/TPFornitoriSupportoContrattiTipiPriorità.htm"

		' All HelpDesk topics share the single HelpDesk folder, including administration, code,
		' ticket and role pages. Only the page names tell these groups apart.
		TPHelpDeskAmministrazione = HelpFile & "::/HelpDesk/TPHelpDeskAmministrazione.htm"
		TPHelpDeskAmministrazioneBloccoOrganizzazione = HelpFile & "::/HelpDesk/TPHelpDeskAmministrazioneBloccoOrganizzazione.htm"
		TPHelpDeskAmministrazioneModificaAnnoRiferimento = HelpFile & "::/HelpDesk/TPHelpDeskAmministrazioneModificaAnnoRiferimento.htm"
		TPHelpDeskAmministrazioneSospensioneOrganizzazione = HelpFile & "::/HelpDesk/TPHelpDeskAmministrazioneSospensioneOrganizzazione.htm"

		TPHelpDeskCodici = HelpFile & "::/HelpDesk/TPHelpDeskCodici.htm"
		TPHelpDeskCodiciServiziAccessori = HelpFile & "::/HelpDesk/TPHelpDeskCodiciServiziAccessori.htm"
		TPHelpDeskCodiciTipiFlag = HelpFile & "::/HelpDesk/TPHelpDeskCodiciTipiFlag.htm"
		TPHelpDeskCodiciTipiProblema = HelpFile & "::/HelpDesk/TPHelpDeskCodiciTipiProblema.htm"
		TPHelpDeskCodiciTipiSoluzione = HelpFile & "::/HelpDesk/TPHelpDeskCodiciTipiSoluzione.htm"
		TPHelpDeskCodiciTipiSospensione = HelpFile & "::/HelpDesk/TPHelpDeskCodiciTipiSospensione.htm"

		TPHelpDeskPanoramica = HelpFile & "::/HelpDesk/TPHelpDeskPanoramica.htm"

		TPHelpDeskTicket = HelpFile & "::/HelpDesk/TPHelpDeskTicket.htm"
		TPHelpDeskTicketAllegati = HelpFile & "::/HelpDesk/TPHelpDeskTicketAllegati.htm"
		TPHelpDeskTicketAnnullamento = HelpFile & "::/HelpDesk/TPHelpDeskTicketAnnullamento.htm"
		TPHelpDeskTicketApertura = HelpFile & "::/HelpDesk/TPHelpDeskTicketApertura.htm"
		TPHelpDeskTicketAperturaDaWeb = HelpFile & "::/HelpDesk/TPHelpDeskTicketAperturaDaWeb.htm"
		TPHelpDeskTicketApprovazione = HelpFile & "::/HelpDesk/TPHelpDeskTicketApprovazione.htm"
		TPHelpDeskTicketAssegnazione = HelpFile & "::/HelpDesk/TPHelpDeskTicketAssegnazione.htm"
		TPHelpDeskTicketChiusura = HelpFile & "::/HelpDesk/TPHelpDeskTicketChiusura.htm"
		TPHelpDeskTicketCondivisione = HelpFile & "::/HelpDesk/TPHelpDeskTicketCondivisione.htm"
		TPHelpDeskTicketEliminazione = HelpFile & "::/HelpDesk/TPHelpDeskTicketEliminazione.htm"
		TPHelpDeskTicketLavorazione = HelpFile & "::/HelpDesk/TPHelpDeskTicketLavorazione.htm"
		TPHelpDeskTicketNoteLavorazione = HelpFile & "::/HelpDesk/TPHelpDeskTicketNoteLavorazione.htm"
		' Here both the field and the page use the spelling "Helpdesk". Visual Basic names are
		' case-insensitive, so callers may spell the field either way. The page path, however,
		' keeps the lower-case d exactly as written.
		TPHelpdeskTicketRiapertura = HelpFile & "::/HelpDesk/TPHelpdeskTicketRiapertura.htm"
		TPHelpDeskTicketSospensione = HelpFile & "::/HelpDesk/TPHelpDeskTicketSospensione.htm"
		TPHelpDeskTicketValutazione = HelpFile & "::/HelpDesk/TPHelpDeskTicketValutazione.htm"

		TPHelpDeskRuoli = HelpFile & "::/HelpDesk/TPHelpDeskRuoli.htm"
		TPHelpDeskRuoliAmministratori = HelpFile & "::/HelpDesk/TPHelpDeskRuoliAmministratori.htm"
		TPHelpDeskRuoliCallCenter = HelpFile & "::/HelpDesk/TPHelpDeskRuoliCallCenter.htm"
		TPHelpDeskRuoliGruppiSupportoEOperatori = HelpFile & "::/HelpDesk/TPHelpDeskRuoliGruppiSupportoEOperatori.htm"
		TPHelpDeskRuoliSupervisori = HelpFile & "::/HelpDesk/TPHelpDeskRuoliSupervisori.htm"
		TPHelpDeskRuoliUtenti = HelpFile & "::/HelpDesk/TPHelpDeskRuoliUtenti.htm"

		' Installation topics all go in the Installazione folder. The pages for the Open
		' connectors follow below and share the prefix TPInstallazioneConnettoriOpen.
		TPInstallazioneAggiornamento = HelpFile & "::/Installazione/TPInstallazioneAggiornamento.htm"
		TPInstallazioneConnettoriLegacy = HelpFile & "::/Installazione/TPInstallazioneConnettoriLegacy.htm"
		TPInstallazioneConnettoriLanleRixCon = HelpFile & "::/Installazione/TPInstallazioneConnettoriLanleRixCon.htm"
		TPInstallazioneConnettoriLanleRixPortal = HelpFile & "::/Installazione/TPInstallazioneConnettoriLanleRixPortal.htm"
		TPInstallazioneConnettoriBrariDex = HelpFile & "::/Installazione/TPInstallazioneConnettoriBrariDex.htm"
		TPInstallazioneConnettoriLanleRixWeb = HelpFile & "::/Installazione/TPInstallazioneConnettoriLanleRixWeb.htm"

		TPInstallazioneConnettoriOpen = HelpFile & "::/Installazione/TPInstallazioneConnettoriOpen.htm"
		TPInstallazioneConnettoriOpenLogiXAD = HelpFile & "::/Installazione/TPInstallazioneConnettoriOpenLogiXAD.htm"
		TPInstallazioneConnettoriOpenLanleRixVeeam = HelpFile & "::/Installazione/TPInstallazioneConnettoriOpenLanleRixVeeam.htm"
		TPInstallazioneConnettoriOpenLogiXVMware = HelpFile & "::/Installazione/TPInstallazioneConnettoriOpenLogiXVMware.htm"

		' These two pages describe requirements, not single connectors. They sit in the same
		' folder as the rest of the installation topics.
		TPInstallazioneConnettoriRequisitiDegliAccountDiServizio = HelpFile & "::/Installazione/TPInstallazioneConnettoriRequisitiDegliAccountDiServizio.htm"
		TPInstallazioneConnettoriRequisitiDeiConnettoriWeb = HelpFile & "::/Installazione/TPInstallazioneConnettoriRequisitiDeiConnettoriWeb.htm"

		TPInstallazioneConsole = HelpFile & "::/Installazione/TPInstallazioneConsole.htm"

		' Enterprise service topics use their own ServiziEnterprise folder. The structure is the
		' same as the other areas: file name, "::/", folder, page.
		TPServiziEnterpriseGruppi = HelpFile & "::/ServiziEnterprise/TPServiziEnterpriseGruppi.htm"
		TPServiziEnterprisePanoramica = HelpFile & "::/ServiziEnterprise/TPServiziEnterprisePanoramica.htm"
		TPServiziEnterpriseSchedaServizio = HelpFile & "::/ServiziEnterprise/TPServiziEnterpriseSchedaServizio.htm"

		' Security topics. Like every other field, these use the file picked by culture, so
		' Italian users get the Italian page.
		TPSicurezzaRuoliSQL = HelpFile & "::/Sicurezza/TPSicurezzaRuoliSQL.htm"
		TPSicurezzaUtentiEGruppiMicrosoft = HelpFile & "::/Sicurezza/TPSicurezzaUtentiEGruppiMicrosoft.htm"

		TPStatisticheAltreStatistiche = HelpFile & "::/Statistiche/TPStatisticheAltreStatistiche.htm"
		TPStatisticheBackLog = HelpFile & "::/Statistiche/TPStatisticheBackLog.htm"
		' The page name uses a lower-case "personalizzazione" while the field capitalises it. The
		' string is kept exactly as written, and only the string reaches the help file.
		TPStatistichePersonalizzazione = HelpFile & "::/Statistiche/TPStatistichepersonalizzazione.htm"
		TPStatisticheSLA = HelpFile & "::/Statistiche/TPStatisticheSLA.htm"
		TPStatisticheValutazione = HelpFile & "::/Statistiche/TPStatisticheValutazione.htm"

		' Tool topics, including the e-mail and print-module subpages. The last assignment comes
		' right after them.
		TPStrumentiClassiDriver = HelpFile & "::/Strumenti/TPStrumentiClassiDriver.htm"
		TPStrumentiEstensioni = HelpFile & "::/Strumenti/TPStrumentiEstensioni.htm"
		TPStrumentiGestioneEMail = HelpFile & "::/Strumenti/TPStrumentiGestioneEMail.htm"
		TPStrumentiGestioneEMailAvvisiPerOggettiAsset = HelpFile & "::/Strumenti/TPStrumentiGestioneEMailAvvisiPerOggettiAsset.htm"
		TPStrumentiGestioneEMailAvvisiPerTicket = HelpFile & "::/Strumenti/TPStrumentiGestioneEMailAvvisiPerTicket.htm"
		TPStrumentiModuliDiStampa = HelpFile & "::/Strumenti/TPStrumentiModuliDiStampa.htm"
		TPStrumentiModuliDiStampaOggettiHardware = HelpFile & "::/Strumenti/TPStrumentiModuliDiStampaOggettiHardware.htm"
		TPStrumentiModuliDiStampaPostazioni = HelpFile & "::/Strumenti/TPStrumentiModuliDiStampaPostazioni.htm"
		TPStrumentiModuliDiStampaServiziEnterprise = HelpFile & "::/Strumenti/TPStrumentiModuliDiStampaServiziEnterprise.htm"
		TPStrumentiModuliDiStampaTicket = HelpFile & "::/Strumenti/TPStrumentiModuliDiStampaTicket.htm"
		' Last assignment. A new topic needs both a field declared above and an assignment after
		' the Select in this constructor; without the assignment the field keeps its empty or
		' Nothing starting value.
		TPStrumentiSoftwareProviders = HelpFile & "::/Strumenti/TPStrumentiSoftwareProviders.htm"

	End Sub
End Class
